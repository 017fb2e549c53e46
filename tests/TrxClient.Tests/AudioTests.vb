Imports System.IO
Imports System.Windows.Forms
Imports TrxClient

<Collection("UI")>
Public Class AudioTests

    ''' <summary>8 kHz, 16 bit mono: 512-sample blocks of 1024 bytes.</summary>
    Private Const BlockBytes As Integer = 1024

    ''' <summary>
    ''' A QSO recording (audio blocks and their CW blocks) plays back from the file with the same
    ''' format, the same audio bytes and, block by block, the same CW data.
    ''' </summary>
    <Fact>
    Public Sub Record_OpenPutDataClose_PlaysBackTheSameSamples()
        Dim FileName As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".wav")
        Dim Audio(2)(), Cw(2)() As Byte
        Dim Recorder As New clsAudioRecord
        Recorder.Open(FileName, WaveFormatType.WAVE_FORMAT_08M16, True)
        For Block As Integer = 0 To 2
            Audio(Block) = Sine(BlockBytes, Block * 512, 3000)
            Cw(Block) = Enumerable.Range(8 * Block, 8).Select(Function(i) CByte(i)).ToArray
            Assert.True(Recorder.PutData(Audio(Block), Cw(Block)))
        Next
        Recorder.Close()
        ' The RIFF size counts all that follows its own 8 bytes, the CW blocks included.
        Assert.Equal(CInt(New FileInfo(FileName).Length) - 8, BitConverter.ToInt32(File.ReadAllBytes(FileName), 4))

        Dim Player As New clsAudioPlay
        Dim Format As WaveFormatType, Size As Integer
        Assert.True(Player.Open(FileName, Format, Size))
        Assert.Equal(WaveFormatType.WAVE_FORMAT_08M16, Format)
        Assert.Equal(3 * BlockBytes, Size)
        For Block As Integer = 0 To 2
            Dim Data(BlockBytes - 1) As Byte, CwData(7) As Byte
            Assert.True(Player.GetData(Data, CwData))
            Assert.Equal(Audio(Block), Data)
            Assert.Equal(Cw(Block), CwData)
        Next
        Assert.False(Player.GetData(New Byte(BlockBytes - 1) {}, New Byte(7) {}))
        Player.Close()
    End Sub

    ''' <summary>
    ''' The capture device delivers its audio through InData in blocks of 1024 bytes.
    ''' </summary>
    <Fact>
    Public Sub AudioInput_InData_DeliversWholeBlocks()
        Dim Caller As Form = NewCaller()
        Dim Times As New List(Of Long), Sizes As New List(Of Integer)
        Dim Clock As Stopwatch = Stopwatch.StartNew
        Dim AudioIn As clsAudioInput = Ui(Function()
                                              Dim a As New clsAudioInput(Caller)
                                              AddHandler a.InData, Sub(WaveData, Amplitude)
                                                                       Times.Add(Clock.ElapsedMilliseconds)
                                                                       Sizes.Add(WaveData.Length)
                                                                   End Sub
                                              Assert.True(a.OpenDevice(0, WaveFormatType.WAVE_FORMAT_08M16))
                                              Return a
                                          End Function)
        Try
            Assert.True(WaitFor(Function() Times.Count >= 33))
        Finally
            Ui(Sub() AudioIn.Close())
            Ui(Sub() Caller.Dispose())
        End Try
        Assert.All(Sizes, Sub(s) Assert.Equal(BlockBytes, s))
    End Sub

    ''' <summary>
    ''' Received audio queued with OutDataA plays: with the level meter on, OutLevelA reports each
    ''' played block, and feeding a block per report keeps it playing until the blocks run out,
    ''' when the meter drops to 0.
    ''' </summary>
    <Fact>
    Public Sub AudioOutput_OutDataA_PlaysEveryBlock()
        Const Blocks As Integer = 40
        Dim Caller As Form = NewCaller()
        Dim Times As New List(Of Long)
        Dim Written As Integer = 0, Zero As Boolean = False
        Dim Clock As Stopwatch = Stopwatch.StartNew
        Dim Block() As Byte = Sine(BlockBytes, 0, 8000)
        Dim NoCw(7) As Byte
        Dim AudioOut As clsAudioOutput = Ui(Function()
                                                Dim a As New clsAudioOutput(Caller)
                                                Assert.True(a.OpenDevice(0, WaveFormatType.WAVE_FORMAT_08M16))
                                                a.LevelEnable = True
                                                AddHandler a.OutLevelA, Sub(Level)
                                                                            If Level = 0 Then Zero = True : Exit Sub
                                                                            Times.Add(Clock.ElapsedMilliseconds)
                                                                            If Written < Blocks Then a.OutDataA(Block, NoCw) : Written += 1
                                                                        End Sub
                                                Return a
                                            End Function)
        Try
            Ui(Sub()
                   For i As Integer = 1 To 6
                       AudioOut.OutDataA(Block, NoCw) : Written += 1
                   Next
               End Sub)
            Assert.True(WaitFor(Function() Zero))
        Finally
            Ui(Sub() AudioOut.Close())
            Ui(Sub() Caller.Dispose())
        End Try
        Assert.Equal(Blocks, Written)
        Assert.InRange(Times.Count, Blocks - 2, Blocks)
    End Sub

    ''' <summary>A form with a handle on the UI thread, as frmMain is for the audio classes.</summary>
    Private Function NewCaller() As Form
        Return Ui(Function()
                      Dim f As New Form
                      Dim h As IntPtr = f.Handle
                      Return f
                  End Function)
    End Function

    ''' <summary>16-bit little-endian sine samples (500 Hz at 8 kHz) starting at sample First.</summary>
    Private Function Sine(ByVal Bytes As Integer, ByVal First As Integer, ByVal Amplitude As Integer) As Byte()
        Dim Data(Bytes - 1) As Byte
        For i As Integer = 0 To Bytes \ 2 - 1
            Dim s As Short = CShort(Amplitude * Math.Sin(2 * Math.PI * 500 * (First + i) / 8000))
            BitConverter.GetBytes(s).CopyTo(Data, 2 * i)
        Next
        Return Data
    End Function

End Class
