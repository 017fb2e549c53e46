' Writes received audio to a PCM WAVE file. Open creates the file with a 44-byte header, PutData
' appends audio blocks while recording is on, and Close appends any buffered CW blocks after the
' audio and patches the size fields. File writes and recording state changes all run under one
' lock, so PutData cannot interleave with header or closing writes; the Record event reports each
' start and stop with the file name, and AttRx and AttTx raise their events only when their value
' changes.
Option Strict On
Option Explicit On 

Friend Class clsAudioRecord
#Region "Declarations"
    Private Const WAVE_FORMAT_PCM As Long = 1
    Private fs As IO.FileStream = Nothing

    Friend Event Record(ByVal RecordState As Boolean, ByVal FileName As String)
    Friend Event evAttRx(ByVal AttData As Integer)
    Friend Event evAttTx(ByVal AttData As Integer)

    ''' <summary>
    ''' The Hashtable serves only as a lock object through its SyncRoot.
    ''' </summary>
    Private SyncObject As New System.Collections.Hashtable
    Private bRecord As Boolean = False
    ''' <summary>
    ''' Audio bytes written since Open, excluding header and CW blocks; it becomes the data chunk
    ''' size.
    ''' </summary>
    Private lRecordSize As Integer
    Private lcAttRx As Integer
    Private lcAttTx As Integer
    ''' <summary>
    ''' Holds the CW arrays passed to PutData in arrival order; they reach the file only in Close,
    ''' and only when lcCwRecord is set.
    ''' </summary>
    Private CwRecordBuffer As New ArrayList
    Private lcCwRecord As Boolean
#End Region
    ' $B@\@~%W%m%Q%F%#!<Dj5A(B
    Friend Enum eRecorderMode
        Initialize
        Fone
        CW
    End Enum
    Friend Property AttRx() As Integer
        Get
            Return (lcAttRx)
        End Get
        Set(ByVal Value As Integer)
            ' Setting the current value again raises no event.
            If lcAttRx <> Value Then
                lcAttRx = Value
                RaiseEvent evAttRx(lcAttRx)
            End If
        End Set
    End Property
    Friend Property AttTx() As Integer
        Get
            Return (lcAttTx)
        End Get
        Set(ByVal Value As Integer)
            If lcAttTx <> Value Then
                lcAttTx = Value
                RaiseEvent evAttTx(lcAttTx)
            End If
        End Set
    End Property
    Friend ReadOnly Property IsRecord() As Boolean
        Get
            Return (bRecord)
        End Get
    End Property
    ' $BB?=E%3!<%k!"F1;~?8+W%F!<%?=P8K$N$_(B
    Friend Function PutData( _
        ByRef Data() As Byte, _
        ByRef CwData() As Byte) As Boolean
        ' $B??(BCW$B$N%G!<%?$rFsL\0J9_$N%3%l%/%-%s%0$K#RKY2U=q$-9~$`(B
        SyncLock SyncObject.SyncRoot
            ' CW blocks are collected even when no recording is active; Open clears them.
            CwRecordBuffer.Add(CwData)
        End SyncLock
        ' The CW block is buffered before the recording check, under the lock.
        Return (PutData(Data))
    End Function
    'Sub定義用
    Friend Function PutData(ByRef Data() As Byte) As Boolean
        SyncLock SyncObject.SyncRoot
            ' When not recording, Data is discarded and False is returned; each written block is
            ' flushed at once.
            If bRecord Then
                fs.Write(Data, 0, Data.Length)
                fs.Flush()
                lRecordSize += Data.Length()
            End If
            PutData = bRecord
        End SyncLock
    End Function
    ''' <summary>
    ''' Creates the file with a 44-byte PCM header whose two size fields Close patches, and starts
    ''' the recording. With CwRecord the CW blocks given to PutData are appended on Close.
    ''' </summary>
    Friend Sub Open(ByVal FileName As String, ByVal Format As WaveFormatType, ByVal CwRecord As Boolean)
        ' A recording in progress is finished first, so its sizes are patched before the new file
        ' replaces fs.
        Close()
        Dim WaveFormat As Microsoft.DirectX.DirectSound.WaveFormat = clsAudioFunctions.SetWaveFormat(Format)
        SyncLock SyncObject.SyncRoot
            fs = New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
            WriteBinary("RIFF")
            WriteBinary(0)
            ' Writes the WAVE ID and the fmt chunk ID together, and 16 is the fmt chunk length,
            ' giving the offsets 20 to 35 that clsAudioPlay reads.
            WriteBinary("WAVEfmt ")
            WriteBinary(16)
            WriteBinary(CShort(WAVE_FORMAT_PCM))
            WriteBinary(WaveFormat.Channels)
            WriteBinary(WaveFormat.SamplesPerSecond)
            WriteBinary(WaveFormat.AverageBytesPerSecond)
            WriteBinary(WaveFormat.BlockAlign)
            WriteBinary(WaveFormat.BitsPerSample)
            WriteBinary("data")
            WriteBinary(0)
            lRecordSize = 0
            CwRecordBuffer.Clear()
            lcCwRecord = CwRecord
            bRecord = True
        End SyncLock
        ' Raised outside the lock with True.
        RaiseEvent Record(bRecord, FileName)
    End Sub
    ' $B<uF@%G!<%?5-O?=*N;(B
    Friend Sub Close()
        SyncLock SyncObject.SyncRoot
            If bRecord Then
                'WAVE$B%L%$%"%&%H9=B$JQ99$J$7!#(B
                '/*--------------------------------------------------------------*/
                '/*  Data Save                                                  */
                '/*--------------------------------------------------------------*/
                If lcCwRecord Then
                    Dim cwData As Byte() = New Byte(7) {}
                    ' CW blocks follow the audio in the order PutData received them, where
                    ' clsAudioPlay finds them by block index.
                    For i As Integer = 0 To CwRecordBuffer.Count - 1
                        cwData = CType(CwRecordBuffer.Item(i), Byte())
                        fs.Write(cwData, 0, cwData.Length)
                    Next
                End If
                ' RIFF size at offset 4 and data size at offset 40. For example, 8000 audio
                ' bytes with no CW blocks write 8036 and 8000.
                WriteBinary(4, CInt(fs.Length - 8))
                WriteBinary(40, lRecordSize)
                With fs
                    .Flush()
                    .Close()
                    .Dispose()
                End With
                '$B%U%i%0%/%j%"!"(B
                bRecord = False
                ' fs.Name stays readable after the stream is closed; this event is raised inside
                ' the lock with False.
                RaiseEvent Record(bRecord, fs.Name)
                'fsクリア
                fs = Nothing
            End If
        End SyncLock
    End Sub
#Region "Private Functions"
    ''' <summary>
    ''' Two bytes little-endian, low byte first.
    ''' </summary>
    Private Sub WriteBinary(ByVal Data As Short)
        With fs
            .WriteByte(CByte(Data And 255))
            .WriteByte(CByte(Data \ 256))
        End With
    End Sub
    ''' <summary>
    ''' Four bytes little-endian by repeated division; for example, 8036 writes 100, 31, 0, 0.
    ''' </summary>
    Private Sub WriteBinary(ByVal Data As Integer)
        Dim i As Integer

        For i = 1 To 4
            fs.WriteByte(CByte(Data And 255))
            Data \= 256
        Next i
    End Sub
    ''' <summary>
    ''' Leaves the position just past the written field; only Close uses it, after all data is
    ''' written.
    ''' </summary>
    Private Sub WriteBinary(ByVal Position As Integer, ByVal Data As Integer)
        fs.Position = Position
        WriteBinary(Data)
    End Sub
    ''' <summary>
    ''' One byte per character code, so each character's code must be 255 or less for CByte.
    ''' </summary>
    Private Sub WriteBinary(ByVal Data As String)
        With fs
            Dim lcintLengt As Integer

            For lcintLengt = 1 To Len(Data)
                .WriteByte(CByte(AscW(Mid(Data, lcintLengt, 1))))
            Next lcintLengt
        End With
    End Sub
#End Region

End Class
