' Buffers log lines in memory and writes them to a protocol file once a second from a Windows
' Forms timer. Write and BlankLine add lines to a shared list under a lock. Each timer tick takes
' those lines out of the list and appends them to disk. When the current file reaches 1,000,000
' bytes, writing moves to the next of four numbered files, and NewFileIndex reports the new index.
' GetRelease tests category flags, and Close stops the timer and writes any remaining lines.
Option Strict On

Imports System.IO

Public Class clsProtocol

    ''' <summary>
    ''' Each member is a distinct bit, so categories can be combined with Or in EnableTypes.
    ''' </summary>
    <System.Flags()> Enum eProtocolType As UInt16
        ptBasic = 1
        ptConLog = 2
        ptTrxCAT = 4
        ptTel = 8
        ptTelConChk = 16
        ptTrxOnOff = 32
        ptRemoveService = 64
        ptChatMessage = 128
        ptTransmit = 256
        ptAntennaRotor = 512
        ptLogbuch = 1024
    End Enum

    Private FileName As String
    Private MessageArray As New Collections.ArrayList

    Private lcEnableTypes As eProtocolType
    Private ReadOnly PathProtocol As String
    Private lcFileIndex As Integer
    Private ReadOnly lcExtendedProtocolEnable As Boolean
    Private WithEvents Timer As Windows.Forms.Timer = Nothing

    Public Shadows Event NewFileIndex(ByVal Index As Integer)

    Sub New(ByVal FileIndex As Integer)
        lcFileIndex = FileIndex

        ' The folder lives in the user profile and is named after the assembly, with a leading
        ' dot.
        PathProtocol = GetEnvironPath() & "\Protocol"
        If Directory.Exists(PathProtocol) = False Then Directory.CreateDirectory(PathProtocol)

        FileName = PathProtocol & "\" & IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) & "_" & lcFileIndex.ToString & ".prt"

        ' Contains compares whole arguments, so only an argument exactly equal to
        ' "\ExtendedProtocol" turns on the extended categories.
        lcExtendedProtocolEnable = My.Application.CommandLineArgs.Contains("\ExtendedProtocol") = True

        Timer = New Windows.Forms.Timer
        With Timer
            .Enabled = False
            .Interval = 1000
            ' Start sets Enabled to True despite the line above, so flushing runs from
            ' construction until EnableTypes is set to zero.
            .Start()
        End With
    End Sub

    Friend ReadOnly Property ExtendedProtocolEnable() As Boolean
        Get
            Return lcExtendedProtocolEnable
        End Get
    End Property

    Private Function GetEnvironPath() As String
        Dim EnvironPath As String
        Dim lcFilename As String

        lcFilename = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' InStrRev returns a 1-based position, so using it as a zero-based start skips the
        ' separator. For example, "C:\a\App.exe" gives "App.exe", and the next line cuts at the
        ' first dot to give "App".
        lcFilename = lcFilename.Substring(InStrRev(lcFilename, IO.Path.DirectorySeparatorChar))
        lcFilename = lcFilename.Substring(0, InStr(lcFilename, ".") - 1)

        EnvironPath = Environ("USERPROFILE") & "\." & lcFilename

        Return EnvironPath
    End Function

    Property EnableTypes() As eProtocolType
        Set(ByVal Value As eProtocolType)

            lcEnableTypes = Value
            ' Enabling any category starts the flush timer, and setting zero stops it.
            Timer.Enabled = lcEnableTypes <> 0
        End Set
        Get
            Return lcEnableTypes
        End Get
    End Property

    Public Sub BlankLine()
        If GetRelease(eProtocolType.ptBasic) = True Then
            SyncLock MessageArray
                MessageArray.Add("")
            End SyncLock
        End If
    End Sub

    Public Function GetRelease(ByVal Type As eProtocolType) As Boolean

        ' Type is compared by equality here, so a combined flag value always falls through to the
        ' Else branch.
        If Type = eProtocolType.ptTel Or _
           Type = eProtocolType.ptTelConChk Or _
           Type = eProtocolType.ptTrxCAT Or _
           Type = eProtocolType.ptLogbuch Then
            ' These four categories are released only when the extended command-line switch is
            ' also present.
            Return ExtendedProtocolEnable = True And (EnableTypes And Type) <> 0
        Else
            Return (EnableTypes And Type) <> 0
        End If

    End Function

    Public Overloads Sub Write(ByVal IP As String, ByVal Message As String)
        SyncLock MessageArray
            MessageArray.Add(GetDateTime() & " | " & FormatIP(IP) & " | " & Message)
        End SyncLock
    End Sub

    Public Overloads Sub Write(ByVal Message As String)
        SyncLock MessageArray
            MessageArray.Add(GetDateTime() & " " & Message)
        End SyncLock
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        WriteMessage2File()
    End Sub

    Private Sub WriteMessage2File()
        Dim Message As Object
        Dim ChatMessageList As New Collections.ArrayList
        Dim sw As StreamWriter

        ' Lines are copied and the list is cleared while the lock is held, so writers are blocked
        ' only briefly and file I/O happens outside the lock.
        SyncLock MessageArray
            For Each Message In MessageArray
                ChatMessageList.Add(Message)
            Next
            MessageArray.Clear()
        End SyncLock

        If ChatMessageList.Count > 0 Then
            If File.Exists(FileName) = False Then
                sw = System.IO.File.CreateText(FileName)
            Else
                If My.Computer.FileSystem.GetFileInfo(FileName).Length >= 1000000 Then
                    ' The index wraps after 3, for example (3 + 1) Mod 4 = 0, so the files cycle
                    ' through indexes 0 to 3. A reused file is deleted first.
                    lcFileIndex = (lcFileIndex + 1) Mod 4
                    FileName = PathProtocol & "\" & IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) & "_" & lcFileIndex.ToString & ".prt"
                    If File.Exists(FileName) Then File.Delete(FileName)
                    sw = System.IO.File.CreateText(FileName)
                    RaiseEvent NewFileIndex(lcFileIndex)
                Else
                    sw = File.AppendText(FileName)
                End If
            End If

            For Each Message In ChatMessageList
                sw.WriteLine(Message)
            Next
            sw.Flush()
            sw.Close()
            sw.Dispose()
        End If

    End Sub

    Sub Close()
        With Timer
            .Enabled = False
        End With
        Timer = Nothing

        ' This final flush writes any lines buffered since the last tick.
        WriteMessage2File()
    End Sub

    Private Function GetDateTime() As String
        Dim StrDateTime As String

        With Now
            ' This produces dd.MM.yyyy - HH:mm:ss.fff in local time, for example "05.03.2024 -
            ' 09:07:02.045".
            StrDateTime = Format(.Day, "00") & "." & Format(.Month, "00") & "." & Format(.Year, "0000") & " - " & Format(.Hour, "00") & ":" & Format(.Minute, "00") & ":" & Format(.Second, "00") & "." & Format(.Millisecond, "000")
        End With

        Return StrDateTime
    End Function

    Private Function FormatIP(ByVal IP As String) As String
        Dim RetIP As String
        Dim ArrStr() As String
        Dim Index As Integer

        RetIP = String.Empty
        ArrStr = Split(IP, ".")
        For Index = LBound(ArrStr) To UBound(ArrStr)
            RetIP = RetIP & Space(3 - Len(ArrStr(Index))) & ArrStr(Index)
            If Index < UBound(ArrStr) Then RetIP = RetIP & "."
        Next

        Return RetIP
    End Function

End Class
