Imports Microsoft.DirectX.DirectSound

Class clsAudioFunctions
    ''' <summary>
    ''' Per-channel tracking for GetLevel: Value first holds each sample and is later overwritten
    ''' with the percentage, while MinValue and MaxValue collect the extremes of one buffer.
    ''' </summary>
    Private Structure LevelData
        Public Value As Integer 'Lautstärke des Kanals in Prozent (0-100)
        Public MinValue As Integer 'Minimum der Lautstärke innerhalb eines Blocks
        Public MaxValue As Integer 'Maximum der Lautstärke innerhalb eines Blocks
        ''' <summary>
        ''' Seeds both extremes with InitialLevel so the first sample compared can only widen the
        ''' range; GetLevel passes 127 for unsigned 8-bit data and 0 for 16-bit magnitudes.
        ''' </summary>
        Friend Sub New(ByVal InitialLevel As Short)
            Value = 0
            MinValue = InitialLevel
            MaxValue = InitialLevel
        End Sub
    End Structure
    Friend Structure WaveInfo
        Public IsWaveFormat As Boolean
        Public Format As WaveFormat
        Public PlayLength As String
    End Structure

    Private Const WAVE_FORMAT_PCM As Long = 1

    ' EVENTDESCRIPTION: TX-Format changed
    Friend Event evTxFormatChanged(ByVal Format As WaveFormatType)
    Friend Event evRxFormatChanged(ByVal Format As WaveFormatType)

    ''' <summary>
    ''' Both formats start as 8 kHz mono 16-bit. The setters below raise their event only when the
    ''' value actually changes, so assigning the current value raises nothing.
    ''' </summary>
    Private lcTxFormat As WaveFormatType = WaveFormatType.WAVE_FORMAT_08M16
    Private lcRxFormat As WaveFormatType = WaveFormatType.WAVE_FORMAT_08M16

    Friend Property TxFormat() As WaveFormatType
        Get
            Return lcTxFormat
        End Get
        Set(ByVal value As WaveFormatType)
            If value <> lcTxFormat Then
                lcTxFormat = value
                RaiseEvent evTxFormatChanged(lcTxFormat)
            End If
        End Set
    End Property
    Friend Property RxFormat() As WaveFormatType
        Get
            Return lcRxFormat
        End Get
        Set(ByVal value As WaveFormatType)
            If value <> lcRxFormat Then
                lcRxFormat = value
                RaiseEvent evRxFormatChanged(lcRxFormat)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Narrows signed 16-bit samples to unsigned 8-bit by keeping the signed high part and shifting
    ''' it by 128, e.g. -32768 gives 0, -1 gives 128 (integer division truncates toward zero) and
    ''' 32767 gives 255. The source must be exactly twice the destination length; otherwise nothing
    ''' is written and False is returned.
    ''' </summary>
    Friend Shared Function Convert16to08(ByRef WaveDataSource() As Byte, ByRef WaveDataDestination() As Byte) As Boolean
        If WaveDataDestination.Length * 2 = WaveDataSource.Length Then
            For i As Integer = LBound(WaveDataDestination) To UBound(WaveDataDestination)
                ' Sample i occupies source bytes 2i and 2i+1, read in the byte order BitConverter
                ' uses.
                Dim ts As Short = System.BitConverter.ToInt16(WaveDataSource, i * 2)
                WaveDataDestination(i) = CByte((ts \ 256) + 128)
            Next
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Widens unsigned 8-bit samples to 16-bit, each written as two bytes in BitConverter order.
    ''' The destination must be exactly twice the source length, or False is returned and the
    ''' destination is left untouched.
    ''' </summary>
    Friend Shared Function Convert08to16(ByRef WaveDataSource() As Byte, ByRef WaveDataDestination() As Byte) As Boolean
        If WaveDataDestination.Length = WaveDataSource.Length * 2 Then
            Dim ts(1) As Byte
            For i As Integer = LBound(WaveDataSource) To UBound(WaveDataSource)
                ' Example: 128 gives 128, 255 gives 127*256+128 = 32640 and 0 gives -32640.
                ts = BitConverter.GetBytes(CShort(((WaveDataSource(i) - 128) * 256) + 128))
                WaveDataDestination(i * 2) = ts(0)
                WaveDataDestination(i * 2 + 1) = ts(1)
            Next
            Return True
        Else
            Return False
        End If
    End Function

    Friend Shared Function GetWaveFormat([File] As String) As WaveInfo
        Dim ts As WaveInfo
        ts.PlayLength = "0:00:00"
        ts.IsWaveFormat = True
        Return ts
    End Function
    ''' <summary>
    ''' Bytes for 512 samples per channel, e.g. stereo 16-bit gives 512*2*2 = 2048 and mono 8-bit
    ''' gives 512.
    ''' </summary>
    Friend Shared Function GetBufferSize(ByVal WaveFormat As WaveFormat) As Integer
        'Blockgröße: 512 Samples
        Return CInt(512 * WaveFormat.Channels * (WaveFormat.BitsPerSample / 8))
    End Function

    ''' <summary>
    ''' Builds a telegram in Output: byte 0 is TelegramType in clear, bytes 1 to 8 are the eight
    ''' bytes of TeleNumber, then Header, then AudioData, each XORed with the RandomData byte at the
    ''' same output position. RandomData must reach at least 9 plus both lengths or Output is left
    ''' unchanged; Output must be at least as long, and ScrambleOut undoes the layout with the same
    ''' RandomData.
    ''' </summary>
    Friend Shared Sub ScrambleIn(ByVal TelegramType As Byte, ByVal TeleNumber As ULong, ByRef Header() As Byte, ByRef AudioData() As Byte, ByRef RandomData() As Byte, ByRef Output() As Byte)
        Dim Index As Integer
        Dim ts() As Byte
        Dim tIndex As Integer
        If 9 + Header.Length + AudioData.Length <= RandomData.Length Then
            'Aufbau des verschlüsselten Datenfelds
            '0...Telegrammart
            '1...7 Telegrammnummer (1...Telegrammtyp, 2...Telegrammnummer, 3 ZWISvorig_hi, 4 ZWISvorig_lo, 5 ZWISakt)
            'PCM-Header
            'PCM-Audiodaten
            tIndex = LBound(Output)
            ' BitConverter yields eight bytes for a ULong, which fill positions 1 to 8.
            ts = BitConverter.GetBytes(TeleNumber)
            Output(tIndex) = TelegramType
            tIndex += 1
            For Index = LBound(ts) To UBound(ts)
                ' The key index is the output position, not the source index, so the receiver can
                ' XOR each received byte with the same position of its own RandomData.
                Output(tIndex) = CByte(ts(Index) Xor RandomData(tIndex))
                tIndex += 1
            Next
            For Index = LBound(Header) To UBound(Header)
                Output(tIndex) = CByte(Header(Index) Xor RandomData(tIndex))
                tIndex += 1
            Next
            For Index = LBound(AudioData) To UBound(AudioData)
                Output(tIndex) = CByte(AudioData(Index) Xor RandomData(tIndex))
                tIndex += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Header-only variant of the telegram above with no audio part; the minimum RandomData length
    ''' is 9 plus the header length, and the layout of the first bytes is the same.
    ''' </summary>
    Friend Shared Sub ScrambleIn(ByVal TelegramType As Byte, ByVal TeleNumber As ULong, ByRef Header() As Byte, ByRef RandomData() As Byte, ByRef Output() As Byte)
        Dim Index As Integer
        Dim ts() As Byte
        Dim tIndex As Integer
        If 9 + Header.Length <= RandomData.Length Then
            'Aufbau des verschlüsselten Datenfelds
            '0...Telegrammart
            '1...7 Telegrammnummer (1...Telegrammtyp, 2...Telegrammnummer, 3 ZWISvorig_hi, 4 ZWISvorig_lo, 5 ZWISakt)
            'PCM-Header
            tIndex = LBound(Output)
            ts = BitConverter.GetBytes(TeleNumber)
            Output(tIndex) = TelegramType
            tIndex += 1
            For Index = LBound(ts) To UBound(ts)
                Output(tIndex) = CByte(ts(Index) Xor RandomData(tIndex))
                tIndex += 1
            Next
            For Index = LBound(Header) To UBound(Header)
                Output(tIndex) = CByte(Header(Index) Xor RandomData(tIndex))
                tIndex += 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reverses ScrambleIn: skips the clear telegram-type byte, XORs bytes 1 to 8 back into the
    ''' telegram number, fills Header, then fills AudioData according to the length of Input. The
    ''' guard always counts the full AudioData length, so RandomData must be that long even for
    ''' shorter telegrams; if it is shorter, nothing is decoded and the function ends returning 0.
    ''' </summary>
    Friend Shared Function ScrambleOut(ByRef Input() As Byte, ByRef Header() As Byte, ByRef RandomData() As Byte, ByRef AudioData() As Byte) As ULong
        Dim Index As Integer
        If 9 + Header.Length + AudioData.Length <= RandomData.Length Then
            Dim byteIndex As Integer = 1
            'Aufbau des verschlüsselten Datenfelds
            '0...Telegrammart
            '1...7 Telegrammnummer (1...Telegrammtyp, 2...Telegrammnummer, 3 ZWISvorig_hi, 4 ZWISvorig_lo, 5 ZWISakt)
            'PCM-Header
            '44...End Audiodaten
            Dim ts(7) As Byte
            For Index = LBound(ts) To UBound(ts)
                ts(Index) = CByte(Input(byteIndex) Xor RandomData(byteIndex))
                byteIndex += 1
            Next
            Dim tnr As ULong = BitConverter.ToUInt64(ts, 0)
            For Index = LBound(Header) To UBound(Header)
                Header(Index) = CByte(Input(byteIndex) Xor RandomData(byteIndex))
                byteIndex += 1
            Next
            ' With a 44-byte header and 1024 audio bytes, an Input of 1077 bytes carries full
            ' audio, 565 bytes carries half as many 8-bit samples, and 53 bytes carries none. Any
            ' other length leaves AudioData as it was.
            If Input.Length = 9 + Header.Length + AudioData.Length Then
                For Index = LBound(AudioData) To UBound(AudioData)
                    AudioData(Index) = CByte(Input(byteIndex) Xor RandomData(byteIndex))
                    byteIndex += 1
                Next
            ElseIf Input.Length = 9 + Header.Length + (AudioData.Length \ 2) Then
                ' The half-length payload is decoded into a temporary buffer first and then
                ' widened by Convert08to16, which fills AudioData at twice that length.
                Dim TeleDaten(AudioData.Length \ 2 - 1) As Byte
                For Index = LBound(TeleDaten) To UBound(TeleDaten)
                    TeleDaten(Index) = CByte(Input(byteIndex) Xor RandomData(byteIndex))
                    byteIndex += 1
                Next
                clsAudioFunctions.Convert08to16(TeleDaten, AudioData)
            ElseIf Input.Length = 9 + Header.Length Then
                ' Header-only telegram: the audio is zero-filled, so the caller gets silence
                ' instead of the previous buffer contents.
                For Index = LBound(AudioData) To UBound(AudioData)
                    AudioData(Index) = 0
                    byteIndex += 1
                Next
            End If
            Return tnr
        End If
    End Function
    ''' <summary>
    ''' Fills Buffer with a key stream from a Random seeded with BaseKey, so the same BaseKey
    ''' reproduces the same bytes for both ScrambleIn and ScrambleOut. Next(0, 255) excludes its
    ''' upper bound, giving values 0 to 254.
    ''' </summary>
    Friend Shared Sub CreateRandomData(ByVal BaseKey As Integer, ByRef Buffer() As Byte)
        Dim tr As New Random(BaseKey)
        For Index As Integer = LBound(Buffer) To UBound(Buffer)
            Buffer(Index) = CByte(tr.Next(0, 255))
        Next
    End Sub
    ''' <summary>
    ''' Scales 16-bit samples in place by 10^(dB/20), for negative dB only; zero or positive values
    ''' leave Buffer unchanged. Example: -6 dB gives about 0.501, so a sample of 1000 becomes 501
    ''' after CShort rounding.
    ''' </summary>
    Friend Shared Sub Attenuator(ByVal _dB As Integer, ByRef Buffer() As Byte)
        Dim hf As Double

        If _dB < 0 Then
            hf = 10 ^ (_dB / 20)
            ' Steps two bytes per sample; Buffer is read as consecutive 16-bit samples in
            ' BitConverter order.
            For byteIndex As Integer = LBound(Buffer) To UBound(Buffer) Step 2
                Array.Copy(BitConverter.GetBytes(CShort(BitConverter.ToInt16(Buffer, byteIndex) * hf)), 0, Buffer, byteIndex, 2)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Maps channel count, sample rate and bit depth onto the matching WaveFormatType. Only 1 or 2
    ''' channels, 8000, 11025, 22050 or 44100 Hz, and 8 or 16 bits have a type; every other
    ''' combination yields WAVE_FORMAT_INVALID. Example: 2, 22050, 16 gives WAVE_FORMAT_22S16.
    ''' SetWaveFormat performs the reverse mapping.
    ''' </summary>
    Friend Shared Function GetWaveFormatType(ByVal Channels As Short, ByVal SamplesPerSec As Integer, ByVal BitsPerSample As Short) As WaveFormatType
        'welches waveformatType gesucht
        '   Channels    SamplesPerSecond    BitsPerSample   Dauer(Sec)                     FormatTag
        '1  1           8000                16              Kanal*Smpl*BitsPerSample/8     PCM
        Select Case Channels
            Case 1
                Select Case SamplesPerSec
                    Case 8000
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_08M08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_08M16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case 11025
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_11M08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_11M16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case 22050
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_22M08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_22M16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case 44100
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_44M08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_44M16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case Else
                        Return WaveFormatType.WAVE_FORMAT_INVALID
                End Select
            Case 2
                Select Case SamplesPerSec
                    Case 8000
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_08S08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_08S16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case 11025
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_11S08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_11S16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case 22050
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_22S08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_22S16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case 44100
                        Select Case BitsPerSample
                            Case 8
                                Return WaveFormatType.WAVE_FORMAT_44S08
                            Case 16
                                Return WaveFormatType.WAVE_FORMAT_44S16
                            Case Else
                                Return WaveFormatType.WAVE_FORMAT_INVALID
                        End Select
                    Case Else
                        Return WaveFormatType.WAVE_FORMAT_INVALID
                End Select
            Case Else
                Return WaveFormatType.WAVE_FORMAT_INVALID
        End Select
    End Function
    ''' <summary>
    ''' Builds a PCM WaveFormat for a WaveFormatType, the reverse of GetWaveFormatType. A type
    ''' outside the listed cases leaves Channels, SamplesPerSecond and BitsPerSample as the new
    ''' WaveFormat holds them, and the derived fields below follow from those.
    ''' </summary>
    Friend Shared Function SetWaveFormat(ByVal WaveFormatType As WaveFormatType) As WaveFormat
        'welches waveformat gesucht
        SetWaveFormat = New WaveFormat
        SetWaveFormat.FormatTag = WaveFormatTag.Pcm
        '      Channels    SamplesPerSecond    BitsPerSample   Dauer(Sec)                     FormatTag
        '1  1           8000                16              Kanal*Smpl*BitsPerSample/8     PCM
        Select Case WaveFormatType
            Case WaveFormatType.WAVE_FORMAT_08M08
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 8000
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_08M16
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 8000
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_08S08
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 8000
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_08S16
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 8000
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_11M08
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 11025
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_11M16
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 11025
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_11S08
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 11025
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_11S16
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 11025
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_22M08
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 22050
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_22M16
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 22050
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_22S08
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 22050
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_22S16
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 22050
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_44M08
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 44100
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_44M16
                SetWaveFormat.Channels = 1
                SetWaveFormat.SamplesPerSecond = 44100
                SetWaveFormat.BitsPerSample = 16
            Case WaveFormatType.WAVE_FORMAT_44S08
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 44100
                SetWaveFormat.BitsPerSample = 8
            Case WaveFormatType.WAVE_FORMAT_44S16
                SetWaveFormat.Channels = 2
                SetWaveFormat.SamplesPerSecond = 44100
                SetWaveFormat.BitsPerSample = 16
        End Select
        ' BlockAlign is the bytes per frame across all channels; e.g. WAVE_FORMAT_44S16 gives
        ' 2*16/8 = 4, and AverageBytesPerSecond becomes 44100*4 = 176400.
        SetWaveFormat.BlockAlign = CShort(SetWaveFormat.Channels * (SetWaveFormat.BitsPerSample / 8))
        SetWaveFormat.AverageBytesPerSecond = SetWaveFormat.SamplesPerSecond * SetWaveFormat.BlockAlign
    End Function
    ''' <summary>
    ''' Returns a packed level for one buffer: the low byte and the next byte each hold a percentage
    ''' from 0 to 100 for one channel (mono repeats it in both), and in the mono cases bit 16
    ''' (&amp;H10000) is set when clipping is detected. Formats other than 8 or 16 bits with 1 or 2
    ''' channels return 0. LocalIndex is a Short, so buffer indexes must stay within its range.
    ''' </summary>
    Friend Shared Function GetLevel(ByVal WaveFormat As WaveFormat, ByRef WaveData() As Byte) As UInt32
        '//Level in Prozent errechnen
        Select Case WaveFormat.BitsPerSample
            Case 8
                Select Case WaveFormat.Channels
                    Case 1
                        ' Unsigned 8-bit samples centre near 128, so seeding the extremes with 127
                        ' makes a silent buffer read as 0 percent.
                        Dim MonoLevel As LevelData = New LevelData(127)
                        Dim LocalIndex As Short
                        For LocalIndex = CShort(LBound(WaveData)) To CShort(UBound(WaveData))
                            MonoLevel.Value = WaveData(LocalIndex)
                            If MonoLevel.MaxValue < MonoLevel.Value Then MonoLevel.MaxValue = MonoLevel.Value
                            If MonoLevel.MinValue > MonoLevel.Value Then MonoLevel.MinValue = MonoLevel.Value
                        Next
                        ' Clipping counts as reached when a sample comes within one step of either
                        ' end of the 0 to 255 range.
                        Dim Clipping As Boolean = (MonoLevel.MaxValue >= &HFE) Or (MonoLevel.MinValue <= 1)
                        ' Peak-to-peak span as a percentage of 255; e.g. min 64 and max 192 give
                        ' 100*128/255 ≈ 50, returned as 50*256+50 = 12850.
                        MonoLevel.Value = CInt(100 * (MonoLevel.MaxValue - MonoLevel.MinValue) / 255)
                        If Not (Clipping) Then
                            Return CUInt(MonoLevel.Value * 256 + MonoLevel.Value)
                        Else
                            Return CUInt(MonoLevel.Value * 256 + MonoLevel.Value Or &H10000)
                        End If
                    Case 2
                        Dim LeftLevel As LevelData = New LevelData(127)
                        Dim RightLevel As LevelData = New LevelData(127)
                        Dim LocalIndex As Short
                        ' Interleaved frames: the even byte goes to RightLevel and the odd byte to
                        ' LeftLevel. The result puts Left in the upper byte and Right in the
                        ' lower, with no clipping flag.
                        For LocalIndex = CShort(LBound(WaveData)) To CShort(UBound(WaveData)) Step 2
                            RightLevel.Value = WaveData(LocalIndex)
                            If RightLevel.MaxValue < RightLevel.Value Then RightLevel.MaxValue = RightLevel.Value
                            If RightLevel.MinValue > RightLevel.Value Then RightLevel.MinValue = RightLevel.Value
                            LeftLevel.Value = WaveData(LocalIndex + 1)
                            If LeftLevel.MaxValue < LeftLevel.Value Then LeftLevel.MaxValue = LeftLevel.Value
                            If LeftLevel.MinValue > LeftLevel.Value Then LeftLevel.MinValue = LeftLevel.Value
                        Next
                        RightLevel.Value = CInt(100 * (RightLevel.MaxValue - RightLevel.MinValue) / 255)
                        LeftLevel.Value = CInt(100 * (LeftLevel.MaxValue - LeftLevel.MinValue) / 255)
                        Return CUInt(LeftLevel.Value * 256 + RightLevel.Value)
                    Case Else
                        Return 0
                End Select
            Case 16
                Select Case WaveFormat.Channels
                    Case 1
                        Dim MonoLevel As LevelData = New LevelData(0)
                        Dim LocalIndex As Short
                        ' Stops one byte before the end so ToInt16 always has two bytes to read;
                        ' each magnitude is the absolute sample value.
                        For LocalIndex = CShort(LBound(WaveData)) To CShort(UBound(WaveData) - 1) Step 2
                            MonoLevel.Value = Math.Abs(CInt(BitConverter.ToInt16(WaveData, LocalIndex)))
                            If MonoLevel.MaxValue < MonoLevel.Value Then MonoLevel.MaxValue = MonoLevel.Value
                            If MonoLevel.MinValue > MonoLevel.Value Then MonoLevel.MinValue = MonoLevel.Value
                        Next
                        ' &H7D00S is 32000, so any magnitude from 32000 up flags clipping.
                        Dim Clipping As Boolean = (MonoLevel.MaxValue >= &H7D00S)
                        ' Percent of the peak magnitude only; e.g. a peak of 16384 gives
                        ' 100*16384/32767 ≈ 50, and -32768 gives a magnitude of 32768, which
                        ' rounds to 100.
                        MonoLevel.Value = CInt(100 * MonoLevel.MaxValue / Short.MaxValue)
                        If Not (Clipping) Then
                            Return CUInt((MonoLevel.Value << 8) + MonoLevel.Value)
                        Else
                            Return CUInt((MonoLevel.Value << 8) + MonoLevel.Value Or &H10000)
                        End If
                    Case 2
                        Dim LeftLevel As LevelData = New LevelData(0)
                        Dim RightLevel As LevelData = New LevelData(0)
                        Dim LocalIndex As Short
                        ' Four bytes per frame: the left sample in the first two and the right in
                        ' the next two, each assembled low byte first.
                        For LocalIndex = CShort(LBound(WaveData)) To CShort(UBound(WaveData) - 1) Step 4
                            LeftLevel.Value = (WaveData(LocalIndex + 1) * 256 + WaveData(LocalIndex))
                            ' Raw values above 32767 are negative samples; 65536 minus the raw
                            ' value gives their magnitude, e.g. 65535 (-1) becomes 1.
                            If LeftLevel.Value > Short.MaxValue Then LeftLevel.Value = (65536 - LeftLevel.Value)
                            If LeftLevel.MaxValue < LeftLevel.Value Then LeftLevel.MaxValue = LeftLevel.Value
                            If LeftLevel.MinValue > LeftLevel.Value Then LeftLevel.MinValue = LeftLevel.Value
                            RightLevel.Value = (WaveData(LocalIndex + 3) * 256 + WaveData(LocalIndex + 2))
                            If RightLevel.Value > Short.MaxValue Then RightLevel.Value = (65536 - RightLevel.Value)
                            If RightLevel.MaxValue < RightLevel.Value Then RightLevel.MaxValue = RightLevel.Value
                            If RightLevel.MinValue > RightLevel.Value Then RightLevel.MinValue = RightLevel.Value
                        Next
                        ' MinValue starts at 0 and magnitudes are never negative, so the span
                        ' equals the channel's peak magnitude.
                        LeftLevel.Value = CInt(100 * (LeftLevel.MaxValue - LeftLevel.MinValue) / Short.MaxValue)
                        RightLevel.Value = CInt(100 * (RightLevel.MaxValue - RightLevel.MinValue) / Short.MaxValue)
                        ' Here Right goes to the upper byte and Left to the lower, the opposite of
                        ' the 8-bit stereo case.
                        Return CUInt(RightLevel.Value * 256 + LeftLevel.Value)
                    Case Else
                        Return 0
                End Select
            Case Else
                Return 0
        End Select
    End Function

End Class
