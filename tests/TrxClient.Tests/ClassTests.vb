Imports System.IO
Imports TrxClient

<Collection("UI")>
Public Class UploadDataTests

    ''' <summary>
    ''' A downloaded file arrives in blocks, its last 4 bytes the CRC-32 of the rest: a good buffer
    ''' is written without them, one changed byte is refused as ChecksumError and writes nothing.
    ''' </summary>
    <Fact>
    Public Sub FileBufferCheckAndWriteFile_WritesGoodFile_RefusesChangedByte()
        Dim Content(2999) As Byte
        Call New Random(7).NextBytes(Content)
        Dim Crc As UInteger = New clsCRC32(modDefinitions.CRC_Polynom).CalculateChecksum(Content, 0, Content.Length)
        Dim Telegram() As Byte = Content.Concat(BitConverter.GetBytes(Crc)).ToArray
        Dim Dir As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        Directory.CreateDirectory(Dir)

        Assert.Equal(clsUploadData.enFileState.OK, Receive(Telegram, Path.Combine(Dir, "good.exe")))
        Assert.Equal(Content, File.ReadAllBytes(Path.Combine(Dir, "good.exe")))

        Telegram(1234) = Telegram(1234) Xor CByte(&H10)
        Assert.Equal(clsUploadData.enFileState.ChecksumError, Receive(Telegram, Path.Combine(Dir, "bad.exe")))
        Assert.False(File.Exists(Path.Combine(Dir, "bad.exe")))

        ' The table and start/end values are those of the plain CRC-32 (check value of "123456789").
        Assert.Equal(&HCBF43926UI, New clsCRC32(&HEDB88320UI).CalculateChecksum(Text.Encoding.ASCII.GetBytes("123456789"), 0, 9))
    End Sub

    ''' <summary>Hands Telegram to clsUploadData in 1 KB blocks, as the update download does.</summary>
    Private Function Receive(ByVal Telegram() As Byte, ByVal FileName As String) As clsUploadData.enFileState
        Assert.True(clsUploadData.FileBufferInit(1, Telegram.Length))
        For Offset As Integer = 0 To Telegram.Length - 1 Step 1024
            Dim Block() As Byte = Telegram.Skip(Offset).Take(1024).ToArray
            Assert.True(clsUploadData.FileBufferAddData(Block))
        Next
        Return clsUploadData.FileBufferCheckAndWriteFile(FileName)
    End Function

End Class

<Collection("UI")>
Public Class IniFileTests

    ''' <summary>
    ''' Settings go through GetPrivateProfileString/WritePrivateProfileString: values are written,
    ''' replaced and read back, keys and sections listed, a key and a section removed.
    ''' </summary>
    <Fact>
    Public Sub IniFile_WritesReadsListsAndRemoves()
        Dim Ini As New clsIniFile(clsIniFile.FileLocation.None) With {
            .FileName = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".ini")}
        Try
            Dim Value As String = Nothing
            Assert.True(Ini.SetInfoString("Audio", "Volume", "-2000"))
            Assert.True(Ini.SetInfoString("Audio", "Mute", "1"))
            Assert.True(Ini.SetInfoString("Station", "Call", "DL1ABC"))
            Assert.True(Ini.SetInfoString("Audio", "Volume", "-1000"))

            Assert.True(Ini.GetInfoString("Audio", "Volume", Value))
            Assert.Equal("-1000", Value)
            Assert.False(Ini.GetInfoString("Station", "Volume", Value))
            Assert.Equal("", Value)
            Assert.Equal({"Volume", "Mute"}, Keys(Ini, "Audio"))
            Assert.Equal({"Audio", "Station"}, Sections(Ini))

            Assert.True(Ini.RemoveInfoString("Audio", "Volume"))
            Assert.Equal({"Mute"}, Keys(Ini, "Audio"))
            Assert.True(Ini.RemoveSection("Audio"))
            Assert.Equal({"Station"}, Sections(Ini))
            Assert.True(Ini.GetInfoString("Station", "Call", Value))
            Assert.Equal("DL1ABC", Value)
        Finally
            File.Delete(Ini.FileName)
        End Try
    End Sub

    Private Function Keys(ByVal Ini As clsIniFile, ByVal Section As String) As String()
        Dim List() As String = Nothing
        Assert.True(Ini.GetInfoStringArray(Section, List))
        Return List
    End Function

    Private Function Sections(ByVal Ini As clsIniFile) As String()
        Dim List() As String = Nothing
        Assert.True(Ini.GetInfoSectionArray(List))
        Return List
    End Function

End Class

<Collection("UI")>
Public Class StationListTests

    ''' <summary>
    ''' The station list's edit panel hands SetStation a record without the logbook name: the edited
    ''' station keeps the logbook it had, in the list and in the settings read at the next start.
    ''' </summary>
    <Fact>
    Public Sub SetStation_EditKeepsLogbook()
        Dim Ini As New clsIniFile(clsIniFile.FileLocation.None) With {
            .FileName = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".ini")}
        Try
            Dim List As New clsStationList(Ini)
            Dim Station As New clsStationList.strucStationData
            Station.ID = List.GetNewGUID
            Station.Name = "Club"
            Station.IP.Address = "127.0.0.1"
            Station.IP.Port = modDefinitions.NetPortPool(0)
            Station.IP.Type = clsNetworkClient.enIpType.IPv4
            List.SetStation(Station)
            Assert.True(List.SetLogbookForIpAddress("Contest", Station.IP))

            Station.IP.Port = modDefinitions.NetPortPool(1)
            List.SetStation(Station)

            Assert.Equal("Contest", List.GetStationData(Station.ID).LogBook)
            Assert.Equal(modDefinitions.NetPortPool(1), List.GetStationData(Station.ID).IP.Port)
            Assert.Equal("Contest", New clsStationList(Ini).GetStationData(Station.ID).LogBook)

            ' An IPv6 station keeps its port in the settings read at the next start.
            Station.IP.Address = "::1"
            Station.IP.Type = clsNetworkClient.enIpType.IPv6
            List.SetStation(Station)
            Assert.Equal(modDefinitions.NetPortPool(1), New clsStationList(Ini).GetStationData(Station.ID).IP.Port)
        Finally
            File.Delete(Ini.FileName)
        End Try
    End Sub

End Class
