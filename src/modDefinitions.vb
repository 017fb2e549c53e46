' Collects shared definitions: a header buffer length, two crypt key strings, a CRC polynomial, a
' pool of network ports, a record for scope waveform data and many enumerations. Most enumerations
' give explicit byte or bit values, so the number behind each name matters as much as the name.
' The module has no methods and holds only values.
Option Strict On
Option Explicit On 

Friend Module modDefinitions

    ''' <summary>
    ''' As a Const, its value 56 is copied into each place that uses it, unlike the ReadOnly fields
    ''' below, which are read at run time.
    ''' </summary>
    Friend Const conHeaderBufferLength As Integer = 56
    ''' <summary>
    ''' ReadOnly fields are set once when the module is initialised and cannot be assigned
    ''' afterwards.
    ''' </summary>
    Friend ReadOnly CryptKey_Pwd As String = "<CRYPT_KEY_PWD>"
    Friend ReadOnly CryptKey_TCP As String = "<CRYPT_KEY_TCP>"
    ''' <summary>
    ''' The literal is above the Integer range, which is why the field is a UInteger.
    ''' </summary>
    Friend ReadOnly CRC_Polynom As UInteger = 4231506337
    ''' <summary>
    ''' Holds four ports in sequence, 63215 to 63218. ReadOnly fixes only the array reference, so
    ''' the elements can still be changed at run time.
    ''' </summary>
    Friend ReadOnly NetPortPool() As UInteger = {63215, 63216, 63217, 63218}

    ' ************* Data definitions
    Friend Structure strucWaveformData

        Public ScopeType As eScopeType ' definiert unter anderm die Berechnung der Parameter 1+2
        Public OutOfRange As Boolean
        ''' <summary>
        ''' A new strucWaveformData has Data set to Nothing until an array is assigned.
        ''' </summary>
        Public Parameter1 As UInteger
        Public Parameter2 As UInteger
        Public Data() As Byte

    End Structure

    ' **********************************************************************************   
    ' ************* Enumerations *******************************************************
    ' **********************************************************************************   
    Friend Enum eTeleDef As Byte
        ' ****************** Data-Telegramms
        ClientInfo2Server = &H1                 ' Benutzerdef.Daten Trx -> Srv
        ''' <summary>
        ''' Each eTeleDef name has its own byte value, but the codes are not grouped strictly by
        ''' number: NoiseReduction_Value (&amp;H6E), SetAnschlussRequest (&amp;H45) and SetLogBook
        ''' (&amp;H43) sit among the low codes. Check the whole list for collisions before adding a
        ''' code.
        ''' </summary>
        LoginTrigger = &H2
        LogoutTrigger = &H3
        LoginRequest = &H4
        Login = &H5
        ChangePwd = &H6
        VFO_A_Increment = &H7
        KeyPressed = &H8
        RxDataTele = &H9
        PwrValue = &HA
        NoiseBlanker_Value = &HB
        GainRF_Value = &HC
        ClarOffset_Value = &HD
        Notch_Value = &HE
        NoiseReduction_Value = &H6E
        LoggingData = &HF
        CountryRequest = &H10
        RotorCommand = &H11
        LogViewStatus = &H12
        LogSliderChanged = &H13
        DB_AccessStateRequest = &H14
        WrkdCall = &H15
        OfflineMessageResponse = &H16
        LogDataChanged = &H17
        LogCallChanged = &H18
        RequLogExportInfo = &H19
        CreateLogExportData = &H1A
        RequLogExportData = &H1B
        CwPitchChanged = &H1C
        StartDownload = &H1D
        NewPwdRequest = &H1E
        SetAntRequest = &H1F
        SetAnschlussRequest = &H45
        LogDataDelete = &H20
        DelayMode = &H21
        KeyPaOperate = &H22
        KeyPaPower = &H23
        ReceiveAudioRequest = &H24
        RequestProtocol = &H25
        Squelch_Value = &H26
        VFO_Wheel_Increment = &H27
        SetLogBook = &H43
        ' ****************** Scope-Daten
        SetScopeType = &H64
        ''' <summary>
        ''' The scope codes run from &amp;H64 to &amp;H6D; the next value, &amp;H6E, is already
        ''' taken by NoiseReduction_Value.
        ''' </summary>
        ScopeSpanChange = &H65
        ScopeEdgeChange = &H66
        ScopeHoldChange = &H67
        ScopeRefLevel = &H68
        FixedEdgesRequest = &H69
        FixedEdges = &H6A
        FixedEdgesParamRequest = &H6B
        FixedEdgesParameter = &H6C
        FixedEdgesNewValue = &H6D
        ' ******************* Server -> Client ***********************
        ' *************** from Server
        ClientInfo2Client = &H28                ' Benutzerdef. Daten Trx -> Srv -> ableit. Client
        ConnectInfo2Client = &H29
        ClientRemove2Client = &H2A
        ChangeMaximalPossibleState = &H2B
        LoginResult = &H2C
        ChangePwdResult = &H2D
        CountryResult = &H2E
        LoggingFinished = &H2F
        LogData = &H30
        NumberOfViewRecords = &H31
        DB_AccessState = &H32
        OfflineMessage = &H34
        AudioData = &H35
        UpdateLogDataFinish = &H36
        UpdateLogCallFinish = &H37
        LogExportInfo = &H38
        LogExportDataReady = &H39
        LogExportData = &H3A
        StartUpload = &H3B
        StopUpload = &H3C
        UploadData = &H3D
        NewPwdIsCreated = &H3E
        NewPwdIsNotCreated = &H3F
        AntConfig2Client = &H40
        LogDataDeleteFinish = &H41
        PowerScale2Client = &H42
        RotorData2Client = &H44
        AntRotStatus = &H47
        Memory2Client = &H48
        MemoryChange = &H49
        MemoryRemove = &H4A
        MemoryActivated = &H4B
        CTCSS_Clear = &H4C
        StartImage = &H4D
        StopImage = &H4E
        ImageData = &H4F
        ChatMessage = &H46
        AdminPwd = &H50
        RequestUserList = &H51
        RequestUserData = &H52
        ChangeUserData = &H53
        CreateUserData = &H54
        RemoveUserData = &H55
        ChangeSingleUserData = &H56
        UserListSize = &H5A
        UserData = &H5B
        ChangeUserDataResult = &H5C
        CreateUserDataResult = &H5D
        RemoveUserDataResult = &H5E
        ProtocolDataStart = &H5F
        ProtocolData = &H60
        ProtocolDataFinish = &H61
        ''' <summary>
        ''' &amp;HFE and &amp;HFF are the two highest byte values, so no code can be added above
        ''' them.
        ''' </summary>
        EnableDataTransfer = &HFE
        VersionInfo2Client = &HFF
    End Enum
    ' Bitkodiert
    <Flags()> _
    Friend Enum eClientState As Byte
        ''' <summary>
        ''' Each state is its own bit, so states combine: a connected, logged-in operator is Connect
        ''' Or OP Or Login = 1 + 8 + 64 = 73.
        ''' </summary>
        Connect = 1             ' Verbindung zum Server besteht
        Logout = 2              ' kein Login möglich
        SysAdmin = 4            ' Admin-Client
        OP = 8                  ' OP Berechtigung
        SWL_Active = 16         ' SWL with SysAdmin rights, the ability to controll the TRX, will react to all changes
        SWL_Passive = 32        ' SWL without SysAdmin rights, just listeing to the controll, not able to change
        Login = 64              ' client is Loged in
    End Enum

    Friend Enum ePwdChangeResult As Integer
        ''' <summary>
        ''' Members without explicit values count from 0 in declaration order, here Ok = 0 up to
        ''' NewEqualOldPassword = 4. Inserting or reordering members therefore renumbers all later
        ''' ones, and the same holds for the other enumerations below that give no values.
        ''' </summary>
        Ok
        OldPasswordInvalid
        NewPasswordRuleError
        NewPasswordsNotEqual
        NewEqualOldPassword
    End Enum

    Friend Enum eLoginComand As Byte
        CompleteWithPassword
        OnlyChangeMode
    End Enum

    Friend Enum eLoginResult As Byte
        ''' <summary>
        ''' Has thirteen results numbered 0 to 12, from OK_NormalLogin at 0 and OK_AutoLogin at 11
        ''' to First_NormalLogin at 12.
        ''' </summary>
        OK_NormalLogin
        UserUnknown
        UserAllreadyActive
        UserLevelNotValid
        InvalidPassword
        OperatorIsRunning
        SwlIsRunning
        SysAdminIsRunning
        RequestSysAdminPwd
        InvalidPassword_NewPossible
        NewPasswordRequired
        OK_AutoLogin
        First_NormalLogin
    End Enum

    Friend Enum eClientType As Integer
        TrxAdmin
        TrxClient
        TrxAntControl
    End Enum

    Friend Enum eMode As Byte
        ''' <summary>
        ''' Counting continues after each explicit value: LSB is 1, USB 2, CW 3, FM 4 and AM 5. CW_R
        ''' is then set to 7, which leaves 6 without a name.
        ''' </summary>
        LSB = 1
        USB
        CW
        FM
        AM
        CW_R = 7
    End Enum

    Friend Enum eRotorCommand As Byte
        RotorLeft
        RotorRight
        RotorPosition
        RotorStop
    End Enum

    Friend Enum eRotorType As Integer
        YAESU_GS232B
        YAESU_GS232B_extended
        SectorSwitch
    End Enum

    Friend Enum eCenterFreqMode As Integer
        FilterCenter
        CarrierPointCenter
        CarrierPointCenterAbsFrequ
    End Enum

    Friend Enum eUserDataResult As Byte
        Change_OK
        Change_NOK
        Create_OK
        Create_UserAllreadyExist
        Create_NOK
    End Enum

    Friend Enum eTeletypeUDP As Integer
        Audio
        PortCheck
        WaveScope
    End Enum

    Friend Enum eScopeType As Integer
        None
        Fix
        Center
    End Enum

    ''' <summary>
    ''' TrxState 2: the transceiver transmits, and the meter shows SWR.
    ''' </summary>
    Friend Enum eTrxState As Byte
        SWR = 2
    End Enum

    Friend Enum eSingleUserData As Integer
        FirstNamePub
        FirstNameValue
        LastNamePub
        LastNameValue
        PhonePub
        PhoneValue
        DokPub
        DokValue
        MailPub
        MailValue
    End Enum

    Friend Enum eKey As UInteger
        ''' <summary>
        ''' Only KEY_NULL is numbered and the rest follow by position, so TUNER_Short is 1,
        ''' BandSelect1 is 25, BandSelect12 is 36 and NR is 37. A key inserted in the middle shifts
        ''' every later code.
        ''' </summary>
        KEY_NULL = 0
        TUNER_Short
        TUNER_Long
        PROC
        ATT
        IPO
        NB
        SPLIT
        QSPLIT
        USB
        LSB
        CW
        FM
        AM
        DIGITAL
        VFO_Change
        VFO_Copy
        Band_UP
        Band_DOWN
        ZF_UP
        ZF_DOWN
        RX_Clarifier
        RoofingFilter
        DNF
        ZF_NOTCH
        BandSelect1
        BandSelect2
        BandSelect3
        BandSelect4
        BandSelect5
        BandSelect6
        BandSelect7
        BandSelect8
        BandSelect9
        BandSelect10
        BandSelect11
        BandSelect12
        NR
    End Enum

    <Flags()> _
    Friend Enum eTrxProperties As ULong
        ''' <summary>
        ''' Each capability is a separate power of two, up to 2097152 (bit 21), so any set of them
        ''' fits in one ULong: for example, Tuner Or Scope is 8192 + 65536 = 73728.
        ''' </summary>
        SpecialPttPort = 1
        RoofingFilter = 2
        PowerMeterOnly = 4
        Not_Split = 8
        AudioGain = 16
        AntennaSwitch = 32
        PowerSet = 64
        RF_GainSet = 128
        NB_Set = 256
        NotchSet = 512
        ATT = 1024
        AMP = 2048
        DNF = 4096
        Tuner = 8192
        PTT_CAT = 16384
        DSP_Filter = 32768
        Scope = 65536
        Not_Filter = 131072
        Not_RIT = 262144
        Not_AtoB = 524288
        Not_SwapVFO = 1048576
        Not_PowerDigitDisplay = 2097152
    End Enum

End Module
