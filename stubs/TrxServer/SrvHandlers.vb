' Stand-in for the remote station's server: the handler of every telegram a client sends.
Imports System.IO

Friend Module modHandlers

    Private ReadOnly Rnd As New Random

    Private Function Field(ByVal Fields As clsStringSplit, ByVal Index As Integer) As String
        Return Fields.GetStr(Index)
    End Function

    Private Function ToInt(ByVal Text As String, Optional ByVal DefaultValue As Integer = 0) As Integer
        Dim Number As Double
        If Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Number) Then
            If Number > Integer.MaxValue Then Return Integer.MaxValue
            If Number < Integer.MinValue Then Return Integer.MinValue
            Return CInt(Math.Round(Number))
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
    ''' Called under Sync for each string telegram of Client.
    ''' </summary>
    Friend Sub Handle(ByVal Client As clsSrvClient, ByVal Command As eTeleDef, ByVal Data As String)
        Dim Fields As New clsStringSplit(Data, ";"c)
        Select Case Command

            ' ----- session ------------------------------------------------------------------
            Case eTeleDef.ClientInfo2Server
                Client.Computer = Clean(Field(Fields, 0))
                Client.ComputerUser = Clean(Field(Fields, 1))
                Client.Domain = Clean(Field(Fields, 2))
                Client.MAC = Clean(Field(Fields, 3))
                Client.OS_Version = Clean(Field(Fields, 4))
                Client.AudioViaTCP = ToBool(If(Field(Fields, 5) = "", "False", Field(Fields, 5)))
                Client.ClientVersion = Clean(Field(Fields, 6))
                BroadcastClientInfo(Client)

            Case eTeleDef.LoginRequest
                Login(Client, Field(Fields, 1), Field(Fields, 3))

            Case eTeleDef.Login
                ChangeMode(Client, ToInt(Field(Fields, 2)))

            Case eTeleDef.LogoutTrigger
                If Client.User IsNot Nothing Then
                    Station.ReleaseClient(Client)
                    Client.User = Nothing
                    Client.State = eClientState.Logout
                    BroadcastClientInfo(Client)
                    Client.Send(eTeleDef.ChangeMaximalPossibleState, CInt(eClientState.Logout).ToString)
                    Station.SendState()
                End If

            Case eTeleDef.NewPwdRequest
                NewPassword(Client)

            Case eTeleDef.ChangePwd
                Client.Send(eTeleDef.ChangePwdResult, CInt(ChangePassword(Client, Fields)).ToString)

            Case eTeleDef.ChangeSingleUserData
                If Client.User IsNot Nothing Then
                    Dim User As clsSrvUser = Client.User
                    Dim Value As String = Clean(Field(Fields, 1))
                    Select Case CType(ToInt(Field(Fields, 0), -1), eSingleUserData)
                        Case eSingleUserData.FirstNamePub : User.Pub(0) = ToBool(Value)
                        Case eSingleUserData.FirstNameValue : User.FirstName = Value
                        Case eSingleUserData.LastNamePub : User.Pub(1) = ToBool(Value)
                        Case eSingleUserData.LastNameValue : User.LastName = Value
                        Case eSingleUserData.PhonePub : User.Pub(2) = ToBool(Value)
                        Case eSingleUserData.PhoneValue : User.Phone = Value
                        Case eSingleUserData.DokPub : User.Pub(3) = ToBool(Value)
                        Case eSingleUserData.DokValue : User.DOK = Value
                        Case eSingleUserData.MailPub : User.Pub(4) = ToBool(Value)
                        Case eSingleUserData.MailValue : User.Mail = Value
                    End Select
                    Users.Save()
                    BroadcastClientInfo(Client)
                End If

            Case eTeleDef.ChatMessage
                Dim Dest As Integer = ToInt(Field(Fields, 0), -1)
                Dim Text As String = If(Data.Contains(";"), Data.Substring(Data.IndexOf(";"c) + 1), "")
                For Each Other As clsSrvClient In Clients
                    If Other IsNot Client AndAlso (Dest = 0 OrElse Other.ID = Dest) Then
                        Other.Send(eTeleDef.ChatMessage, Client.ID.ToString & ";" & Text)
                    End If
                Next

            Case eTeleDef.StartDownload
                StartDownload(Client, ToInt(Field(Fields, 0)))

            ' ----- transceiver --------------------------------------------------------------
            Case eTeleDef.KeyPressed, eTeleDef.VFO_A_Increment, eTeleDef.VFO_Wheel_Increment,
                 eTeleDef.PwrValue, eTeleDef.NoiseBlanker_Value, eTeleDef.GainRF_Value,
                 eTeleDef.ClarOffset_Value, eTeleDef.Notch_Value, eTeleDef.NoiseReduction_Value,
                 eTeleDef.Squelch_Value, eTeleDef.SetAntRequest, eTeleDef.SetAnschlussRequest,
                 eTeleDef.RotorCommand, eTeleDef.KeyPaOperate, eTeleDef.KeyPaPower, eTeleDef.CTCSS_Clear,
                 eTeleDef.MemoryActivated, eTeleDef.MemoryChange, eTeleDef.MemoryRemove,
                 eTeleDef.ScopeSpanChange, eTeleDef.ScopeEdgeChange, eTeleDef.ScopeHoldChange,
                 eTeleDef.ScopeRefLevel
                If Client.IsController Then Station.Command(Client, Command, Fields)
                Station.SendState()

            Case eTeleDef.SetScopeType
                Dim NewType As Integer = ToInt(Field(Fields, 0))
                Client.WantScope = (NewType <> eScopeType.None)
                If Client.IsController AndAlso
                    (NewType = eScopeType.Fix OrElse NewType = eScopeType.Center) Then Station.ScopeType = CType(NewType, eScopeType)
                Station.SendState()

            Case eTeleDef.FixedEdges
                Client.Send(eTeleDef.FixedEdges, Station.FixedEdgesBands())

            Case eTeleDef.FixedEdgesParamRequest
                Client.Send(eTeleDef.FixedEdgesParameter, Station.FixedEdgesOfBand(ToInt(Field(Fields, 0))))

            Case eTeleDef.FixedEdgesParameter
                Dim Band As Integer = ToInt(Field(Fields, 0))
                If Client.IsController Then Station.SetFixedEdge(Band, ToInt(Field(Fields, 1)), ToInt(Field(Fields, 2)), ToInt(Field(Fields, 3)))
                Client.Send(eTeleDef.FixedEdgesParameter, Station.FixedEdgesOfBand(Band))

            ' ----- logbook ------------------------------------------------------------------
            Case eTeleDef.DB_AccessStateRequest
                Client.Send(eTeleDef.DB_AccessState, If(Client.IsLoggedIn, "DB_Ready", "DB_NoAccess"))

            Case eTeleDef.SetLogBook
                Client.LogBook = Data.Trim

            Case eTeleDef.LogViewStatus
                Client.LogType = ToInt(Field(Fields, 0), 1)
                Client.LogLines = ToInt(Field(Fields, 1), 20)
                Client.LogFirst = 1
                Logbook.SendPage(Client, True)

            Case eTeleDef.LogSliderChanged
                Client.LogFirst = Math.Max(1, ToInt(Field(Fields, 0), 1))
                Client.LogLines = ToInt(Field(Fields, 1), 20)
                Logbook.SendPage(Client, False)

            Case eTeleDef.WrkdCall
                Client.LogCallFilter = Data.Trim.ToUpper
                Client.Send(eTeleDef.CountryResult, Logbook.Country(Client.LogCallFilter))
                If Client.LogType = 4 Then
                    Client.LogFirst = 1
                    Logbook.SendPage(Client, True)
                End If

            Case eTeleDef.LoggingData
                If Client.IsLoggedIn Then
                    Logbook.Add(Client, Fields)
                    Client.Send(eTeleDef.LoggingFinished)
                    Logbook.RefreshViewers(Client.LogBook)
                Else
                    Client.Send(eTeleDef.LoggingFinished)
                End If

            Case eTeleDef.LogDataChanged
                Logbook.ChangeField(Client, ToInt(Field(Fields, 0), -1), Field(Fields, 1), Field(Fields, 2))
                Client.Send(eTeleDef.UpdateLogDataFinish)
                Logbook.RefreshViewers(Client.LogBook)

            Case eTeleDef.LogCallChanged
                Logbook.ChangeCall(Client, ToInt(Field(Fields, 0), -1), Field(Fields, 1), Field(Fields, 2), Field(Fields, 3))
                Client.Send(eTeleDef.UpdateLogCallFinish)
                Logbook.RefreshViewers(Client.LogBook)

            Case eTeleDef.LogDataDelete
                Logbook.Delete(Client, ToInt(Field(Fields, 0), -1))
                Client.Send(eTeleDef.NumberOfViewRecords, Logbook.View(Client).Count.ToString)
                Client.Send(eTeleDef.LogDataDeleteFinish)
                For Each Other As clsSrvClient In Clients
                    If Other IsNot Client AndAlso Other.LogType > 0 AndAlso Other.LogBook = Client.LogBook Then Logbook.SendPage(Other, True)
                Next

            Case eTeleDef.RequLogExportInfo
                Client.Send(eTeleDef.LogExportInfo, Logbook.ExportInfo(Client, Fields))

            Case eTeleDef.CreateLogExportData
                Client.Send(eTeleDef.LogExportDataReady, Logbook.CreateExport(Client, Fields).ToString)

            Case eTeleDef.RequLogExportData
                Dim Number As Integer = ToInt(Field(Fields, 0))
                If Number >= 1 AndAlso Number <= Client.ExportList.Count Then
                    Client.Send(eTeleDef.LogExportData, Logbook.ExportLine(Client.ExportList(Number - 1)))
                End If

            Case Else
                ' DelayMode, ReceiveAudioRequest, CwPitchChanged, RequestProtocol ...: no state here.
        End Select
    End Sub

    ' ----- login ----------------------------------------------------------------------------------
    Private Sub Login(ByVal Client As clsSrvClient, ByVal UserCall As String, ByVal PwdDigits As String)
        Dim User As clsSrvUser = Users.Find(UserCall)
        Dim Result As eLoginResult
        If User Is Nothing Then
            Result = eLoginResult.UserUnknown
        ElseIf User.MaxState = eClientState.Logout Then
            Result = eLoginResult.UserLevelNotValid
        ElseIf New clsSimpleCrypt(CryptKey_Pwd).DeCrypt2String(PwdDigits) <> User.PlainPassword Then
            Client.LastLoginCall = User.UserCall
            Result = If(User.Mail <> "", eLoginResult.InvalidPassword_NewPossible, eLoginResult.InvalidPassword)
        ElseIf Clients.Any(Function(Other) Other IsNot Client AndAlso Other.User Is User AndAlso Other.IsLoggedIn) Then
            Result = eLoginResult.UserAllreadyActive
        Else
            If User.Password.StartsWith("!") Then
                Result = eLoginResult.NewPasswordRequired
            ElseIf Not User.LoggedInBefore Then
                Result = eLoginResult.First_NormalLogin
            Else
                Result = eLoginResult.OK_NormalLogin
            End If
            User.LoggedInBefore = True
            If Client.User IsNot Nothing AndAlso Client.User IsNot User Then Station.ReleaseClient(Client)
            Client.User = User
            Client.State = eClientState.SWL_Passive
        End If
        Client.Send(eTeleDef.LoginResult, CInt(Result).ToString)
        Console.WriteLine("Client {0}: login {1}: {2}", Client.ID, UserCall, Result)
        If Client.User Is User AndAlso User IsNot Nothing Then
            BroadcastClientInfo(Client)
            Client.Send(eTeleDef.ChangeMaximalPossibleState, User.MaxState.ToString)
            Station.SendState()
        End If
    End Sub

    ''' <summary>
    ''' Operator/listener switch (Login &amp;H05).
    ''' </summary>
    Private Sub ChangeMode(ByVal Client As clsSrvClient, ByVal NewState As Integer)
        If Client.User Is Nothing OrElse Not Client.IsLoggedIn Then Exit Sub
        If NewState = eClientState.SWL_Passive Then
            Station.ReleaseClient(Client)
            Client.State = eClientState.SWL_Passive
        ElseIf NewState = Client.User.MaxState AndAlso NewState <> eClientState.Logout Then
            Dim Busy As Boolean = Clients.Any(Function(Other) Other IsNot Client AndAlso
                (Other.State And (eClientState.SysAdmin Or eClientState.OP Or eClientState.SWL_Active)) <> 0)
            If Busy Then
                Client.Send(eTeleDef.LoginResult, CInt(eLoginResult.OperatorIsRunning).ToString)
            Else
                Client.State = CType(NewState, eClientState)
            End If
        End If
        BroadcastClientInfo(Client)
        Station.SendState()
    End Sub

    Private Sub NewPassword(ByVal Client As clsSrvClient)
        Dim User As clsSrvUser = Users.Find(Client.LastLoginCall)
        If User Is Nothing Then
            Client.Send(eTeleDef.NewPwdIsNotCreated, "unknown user")
        ElseIf User.Mail = "" Then
            Client.Send(eTeleDef.NewPwdIsNotCreated, "no mail address")
        Else
            Dim Pwd As String = Rnd.Next(1000, 10000).ToString
            User.Password = "!" & Pwd
            Users.Save()
            File.AppendAllText(Path.Combine(BaseDir, "mail_out.txt"), Date.UtcNow.ToString("yyyy-MM-dd HH:mm:ss") & ";" & User.Mail & ";" & User.UserCall & ";" & Pwd & Environment.NewLine)
            Client.Send(eTeleDef.NewPwdIsCreated, User.Mail)
        End If
    End Sub

    Private Function ChangePassword(ByVal Client As clsSrvClient, ByVal Fields As clsStringSplit) As ePwdChangeResult
        Dim Crypt As New clsSimpleCrypt(CryptKey_Pwd)
        Dim OldPwd As String = Crypt.DeCrypt2String(Fields.GetStr(0))
        Dim NewPwd As String = Crypt.DeCrypt2String(Fields.GetStr(1))
        Dim Retype As String = Crypt.DeCrypt2String(Fields.GetStr(2))
        Dim User As clsSrvUser = Client.User
        If User Is Nothing OrElse OldPwd <> User.PlainPassword Then Return ePwdChangeResult.OldPasswordInvalid
        If NewPwd <> Retype Then Return ePwdChangeResult.NewPasswordsNotEqual
        If NewPwd = OldPwd Then Return ePwdChangeResult.NewEqualOldPassword
        If NewPwd.Length < 4 OrElse NewPwd.Length > 16 OrElse NewPwd.Contains(";") OrElse NewPwd.StartsWith("!") Then Return ePwdChangeResult.NewPasswordRuleError
        User.Password = NewPwd
        Users.Save()
        Return ePwdChangeResult.Ok
    End Function

    ''' <summary>
    ''' Update download: StartUpload (only from offset 0), UploadData chunks of 1 KB, StopUpload.
    ''' </summary>
    Private Sub StartDownload(ByVal Client As clsSrvClient, ByVal Offset As Integer)
        Dim Data() As Byte = UpdateData
        If Data Is Nothing Then Exit Sub
        If Offset < 0 OrElse Offset > Data.Length Then Offset = 0
        StartThread(Sub()
                        If Offset = 0 Then Client.Send(eTeleDef.StartUpload, Data.Length.ToString)
                        For Position As Integer = Offset To Data.Length - 1 Step 1024
                            Dim Chunk(Math.Min(1024, Data.Length - Position) - 1) As Byte
                            Array.Copy(Data, Position, Chunk, 0, Chunk.Length)
                            Client.SendBytes(eTeleDef.UploadData, Chunk)
                            Threading.Thread.Sleep(2)
                        Next
                        Client.Send(eTeleDef.StopUpload)
                    End Sub)
    End Sub

End Module
