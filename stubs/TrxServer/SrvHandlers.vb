' Stand-in for the remote station's server: the handler of every telegram a client sends.
Imports System.IO

Friend Module modHandlers

    Private ReadOnly Rnd As New Random

    Private Function Field(ByVal s As clsStringSplit, ByVal i As Integer) As String
        Return s.GetStr(i)
    End Function

    Private Function ToInt(ByVal Text As String, Optional ByVal DefaultValue As Integer = 0) As Integer
        Dim v As Double
        If Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
            If v > Integer.MaxValue Then Return Integer.MaxValue
            If v < Integer.MinValue Then Return Integer.MinValue
            Return CInt(Math.Round(v))
        End If
        Return DefaultValue
    End Function

    Private Function ToBool(ByVal Text As String) As Boolean
        Try
            Return CBool(Text)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Called under Sync for each string telegram of client c.
    ''' </summary>
    Friend Sub Handle(ByVal c As clsSrvClient, ByVal Command As eTeleDef, ByVal Data As String)
        Dim s As New clsStringSplit(Data, ";"c)
        Select Case Command

            ' ----- session ------------------------------------------------------------------
            Case eTeleDef.ClientInfo2Server
                c.Computer = Clean(Field(s, 0))
                c.ComputerUser = Clean(Field(s, 1))
                c.Domain = Clean(Field(s, 2))
                c.MAC = Clean(Field(s, 3))
                c.OS_Version = Clean(Field(s, 4))
                c.AudioViaTCP = ToBool(If(Field(s, 5) = "", "False", Field(s, 5)))
                c.ClientVersion = Clean(Field(s, 6))
                BroadcastClientInfo(c)

            Case eTeleDef.LoginRequest
                Login(c, Field(s, 1), Field(s, 3))

            Case eTeleDef.Login
                ChangeMode(c, ToInt(Field(s, 2)))

            Case eTeleDef.LogoutTrigger
                If c.User IsNot Nothing Then
                    Station.ReleaseClient(c)
                    c.User = Nothing
                    c.State = eClientState.Logout
                    BroadcastClientInfo(c)
                    c.Send(eTeleDef.ChangeMaximalPossibleState, CInt(eClientState.Logout).ToString)
                    Station.SendState()
                End If

            Case eTeleDef.NewPwdRequest
                NewPassword(c)

            Case eTeleDef.ChangePwd
                c.Send(eTeleDef.ChangePwdResult, CInt(ChangePassword(c, s)).ToString)

            Case eTeleDef.ChangeSingleUserData
                If c.User IsNot Nothing Then
                    Dim u As clsSrvUser = c.User
                    Dim v As String = Clean(Field(s, 1))
                    Select Case CType(ToInt(Field(s, 0), -1), eSingleUserData)
                        Case eSingleUserData.FirstNamePub : u.Pub(0) = ToBool(v)
                        Case eSingleUserData.FirstNameValue : u.FirstName = v
                        Case eSingleUserData.LastNamePub : u.Pub(1) = ToBool(v)
                        Case eSingleUserData.LastNameValue : u.LastName = v
                        Case eSingleUserData.PhonePub : u.Pub(2) = ToBool(v)
                        Case eSingleUserData.PhoneValue : u.Phone = v
                        Case eSingleUserData.DokPub : u.Pub(3) = ToBool(v)
                        Case eSingleUserData.DokValue : u.DOK = v
                        Case eSingleUserData.MailPub : u.Pub(4) = ToBool(v)
                        Case eSingleUserData.MailValue : u.Mail = v
                    End Select
                    Users.Save()
                    BroadcastClientInfo(c)
                End If

            Case eTeleDef.ChatMessage
                Dim Dest As Integer = ToInt(Field(s, 0), -1)
                Dim Text As String = If(Data.Contains(";"), Data.Substring(Data.IndexOf(";"c) + 1), "")
                For Each o As clsSrvClient In Clients
                    If o IsNot c AndAlso (Dest = 0 OrElse o.ID = Dest) Then
                        o.Send(eTeleDef.ChatMessage, c.ID.ToString & ";" & Text)
                    End If
                Next

            Case eTeleDef.StartDownload
                StartDownload(c, ToInt(Field(s, 0)))

            ' ----- transceiver --------------------------------------------------------------
            Case eTeleDef.KeyPressed, eTeleDef.VFO_A_Increment, eTeleDef.VFO_Wheel_Increment,
                 eTeleDef.PwrValue, eTeleDef.NoiseBlanker_Value, eTeleDef.GainRF_Value,
                 eTeleDef.ClarOffset_Value, eTeleDef.Notch_Value, eTeleDef.NoiseReduction_Value,
                 eTeleDef.Squelch_Value, eTeleDef.SetAntRequest, eTeleDef.SetAnschlussRequest,
                 eTeleDef.RotorCommand, eTeleDef.KeyPaOperate, eTeleDef.KeyPaPower, eTeleDef.CTCSS_Clear,
                 eTeleDef.MemoryActivated, eTeleDef.MemoryChange, eTeleDef.MemoryRemove,
                 eTeleDef.ScopeSpanChange, eTeleDef.ScopeEdgeChange, eTeleDef.ScopeHoldChange,
                 eTeleDef.ScopeRefLevel
                If c.IsController Then Station.Command(c, Command, s)
                Station.SendState()

            Case eTeleDef.SetScopeType
                Dim t As Integer = ToInt(Field(s, 0))
                c.WantScope = (t <> eScopeType.None)
                If c.IsController AndAlso (t = eScopeType.Fix OrElse t = eScopeType.Center) Then Station.ScopeType = CType(t, eScopeType)
                Station.SendState()

            Case eTeleDef.FixedEdges
                c.Send(eTeleDef.FixedEdges, Station.FixedEdgesBands())

            Case eTeleDef.FixedEdgesParamRequest
                c.Send(eTeleDef.FixedEdgesParameter, Station.FixedEdgesOfBand(ToInt(Field(s, 0))))

            Case eTeleDef.FixedEdgesParameter
                Dim Band As Integer = ToInt(Field(s, 0))
                If c.IsController Then Station.SetFixedEdge(Band, ToInt(Field(s, 1)), ToInt(Field(s, 2)), ToInt(Field(s, 3)))
                c.Send(eTeleDef.FixedEdgesParameter, Station.FixedEdgesOfBand(Band))

            ' ----- logbook ------------------------------------------------------------------
            Case eTeleDef.DB_AccessStateRequest
                c.Send(eTeleDef.DB_AccessState, If(c.IsLoggedIn, "DB_Ready", "DB_NoAccess"))

            Case eTeleDef.SetLogBook
                c.LogBook = Data.Trim

            Case eTeleDef.LogViewStatus
                c.LogType = ToInt(Field(s, 0), 1)
                c.LogLines = ToInt(Field(s, 1), 20)
                c.LogFirst = 1
                Logbook.SendPage(c, True)

            Case eTeleDef.LogSliderChanged
                c.LogFirst = Math.Max(1, ToInt(Field(s, 0), 1))
                c.LogLines = ToInt(Field(s, 1), 20)
                Logbook.SendPage(c, False)

            Case eTeleDef.WrkdCall
                c.LogCallFilter = Data.Trim.ToUpper
                c.Send(eTeleDef.CountryResult, Logbook.Country(c.LogCallFilter))
                If c.LogType = 4 Then
                    c.LogFirst = 1
                    Logbook.SendPage(c, True)
                End If

            Case eTeleDef.LoggingData
                If c.IsLoggedIn Then
                    Logbook.Add(c, s)
                    c.Send(eTeleDef.LoggingFinished)
                    Logbook.RefreshViewers(c.LogBook)
                Else
                    c.Send(eTeleDef.LoggingFinished)
                End If

            Case eTeleDef.LogDataChanged
                Logbook.ChangeField(c, ToInt(Field(s, 0), -1), Field(s, 1), Field(s, 2))
                c.Send(eTeleDef.UpdateLogDataFinish)
                Logbook.RefreshViewers(c.LogBook)

            Case eTeleDef.LogCallChanged
                Logbook.ChangeCall(c, ToInt(Field(s, 0), -1), Field(s, 1), Field(s, 2), Field(s, 3))
                c.Send(eTeleDef.UpdateLogCallFinish)
                Logbook.RefreshViewers(c.LogBook)

            Case eTeleDef.LogDataDelete
                Logbook.Delete(c, ToInt(Field(s, 0), -1))
                c.Send(eTeleDef.NumberOfViewRecords, Logbook.View(c).Count.ToString)
                c.Send(eTeleDef.LogDataDeleteFinish)
                For Each o As clsSrvClient In Clients
                    If o IsNot c AndAlso o.LogType > 0 AndAlso o.LogBook = c.LogBook Then Logbook.SendPage(o, True)
                Next

            Case eTeleDef.RequLogExportInfo
                c.Send(eTeleDef.LogExportInfo, Logbook.ExportInfo(c, s))

            Case eTeleDef.CreateLogExportData
                c.Send(eTeleDef.LogExportDataReady, Logbook.CreateExport(c, s).ToString)

            Case eTeleDef.RequLogExportData
                Dim n As Integer = ToInt(Field(s, 0))
                If n >= 1 AndAlso n <= c.ExportList.Count Then
                    c.Send(eTeleDef.LogExportData, Logbook.ExportLine(c.ExportList(n - 1)))
                End If

            Case Else
                ' DelayMode, ReceiveAudioRequest, CwPitchChanged, RequestProtocol ...: no state here.
        End Select
    End Sub

    ' ----- login ----------------------------------------------------------------------------------
    Private Sub Login(ByVal c As clsSrvClient, ByVal UserCall As String, ByVal PwdDigits As String)
        Dim u As clsSrvUser = Users.Find(UserCall)
        Dim Result As eLoginResult
        If u Is Nothing Then
            Result = eLoginResult.UserUnknown
        ElseIf u.MaxState = eClientState.Logout Then
            Result = eLoginResult.UserLevelNotValid
        ElseIf New clsSimpleCrypt(CryptKey_Pwd).DeCrypt2String(PwdDigits) <> u.PlainPassword Then
            c.LastLoginCall = u.UserCall
            Result = If(u.Mail <> "", eLoginResult.InvalidPassword_NewPossible, eLoginResult.InvalidPassword)
        ElseIf Clients.Any(Function(o) o IsNot c AndAlso o.User Is u AndAlso o.IsLoggedIn) Then
            Result = eLoginResult.UserAllreadyActive
        Else
            If u.Password.StartsWith("!") Then
                Result = eLoginResult.NewPasswordRequired
            ElseIf Not u.LoggedInBefore Then
                Result = eLoginResult.First_NormalLogin
            Else
                Result = eLoginResult.OK_NormalLogin
            End If
            u.LoggedInBefore = True
            If c.User IsNot Nothing AndAlso c.User IsNot u Then Station.ReleaseClient(c)
            c.User = u
            c.State = eClientState.SWL_Passive
        End If
        c.Send(eTeleDef.LoginResult, CInt(Result).ToString)
        Console.WriteLine("Client {0}: login {1}: {2}", c.ID, UserCall, Result)
        If c.User Is u AndAlso u IsNot Nothing Then
            BroadcastClientInfo(c)
            c.Send(eTeleDef.ChangeMaximalPossibleState, u.MaxState.ToString)
            Station.SendState()
        End If
    End Sub

    ''' <summary>
    ''' Operator/listener switch (Login &amp;H05).
    ''' </summary>
    Private Sub ChangeMode(ByVal c As clsSrvClient, ByVal NewState As Integer)
        If c.User Is Nothing OrElse Not c.IsLoggedIn Then Exit Sub
        If NewState = eClientState.SWL_Passive Then
            Station.ReleaseClient(c)
            c.State = eClientState.SWL_Passive
        ElseIf NewState = c.User.MaxState AndAlso NewState <> eClientState.Logout Then
            Dim Busy As Boolean = Clients.Any(Function(o) o IsNot c AndAlso (o.State And (eClientState.SysAdmin Or eClientState.OP Or eClientState.SWL_Active)) <> 0)
            If Busy Then
                c.Send(eTeleDef.LoginResult, CInt(eLoginResult.OperatorIsRunning).ToString)
            Else
                c.State = CType(NewState, eClientState)
            End If
        End If
        BroadcastClientInfo(c)
        Station.SendState()
    End Sub

    Private Sub NewPassword(ByVal c As clsSrvClient)
        Dim u As clsSrvUser = Users.Find(c.LastLoginCall)
        If u Is Nothing Then
            c.Send(eTeleDef.NewPwdIsNotCreated, "unknown user")
        ElseIf u.Mail = "" Then
            c.Send(eTeleDef.NewPwdIsNotCreated, "no mail address")
        Else
            Dim Pwd As String = Rnd.Next(1000, 10000).ToString
            u.Password = "!" & Pwd
            Users.Save()
            File.AppendAllText(Path.Combine(BaseDir, "mail_out.txt"), Date.UtcNow.ToString("yyyy-MM-dd HH:mm:ss") & ";" & u.Mail & ";" & u.UserCall & ";" & Pwd & Environment.NewLine)
            c.Send(eTeleDef.NewPwdIsCreated, u.Mail)
        End If
    End Sub

    Private Function ChangePassword(ByVal c As clsSrvClient, ByVal s As clsStringSplit) As ePwdChangeResult
        Dim Crypt As New clsSimpleCrypt(CryptKey_Pwd)
        Dim OldPwd As String = Crypt.DeCrypt2String(s.GetStr(0))
        Dim NewPwd As String = Crypt.DeCrypt2String(s.GetStr(1))
        Dim Retype As String = Crypt.DeCrypt2String(s.GetStr(2))
        Dim u As clsSrvUser = c.User
        If u Is Nothing OrElse OldPwd <> u.PlainPassword Then Return ePwdChangeResult.OldPasswordInvalid
        If NewPwd <> Retype Then Return ePwdChangeResult.NewPasswordsNotEqual
        If NewPwd = OldPwd Then Return ePwdChangeResult.NewEqualOldPassword
        If NewPwd.Length < 4 OrElse NewPwd.Length > 16 OrElse NewPwd.Contains(";") OrElse NewPwd.StartsWith("!") Then Return ePwdChangeResult.NewPasswordRuleError
        u.Password = NewPwd
        Users.Save()
        Return ePwdChangeResult.Ok
    End Function

    ''' <summary>
    ''' Update download: StartUpload (only from offset 0), UploadData chunks of 1 KB, StopUpload.
    ''' </summary>
    Private Sub StartDownload(ByVal c As clsSrvClient, ByVal Offset As Integer)
        Dim Data() As Byte = UpdateData
        If Data Is Nothing Then Exit Sub
        If Offset < 0 OrElse Offset > Data.Length Then Offset = 0
        StartThread(Sub()
                        If Offset = 0 Then c.Send(eTeleDef.StartUpload, Data.Length.ToString)
                        For p As Integer = Offset To Data.Length - 1 Step 1024
                            Dim Chunk(Math.Min(1024, Data.Length - p) - 1) As Byte
                            Array.Copy(Data, p, Chunk, 0, Chunk.Length)
                            c.SendBytes(eTeleDef.UploadData, Chunk)
                            Threading.Thread.Sleep(2)
                        Next
                        c.Send(eTeleDef.StopUpload)
                    End Sub)
    End Sub

End Module
