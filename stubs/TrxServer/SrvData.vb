' Stand-in for the remote station's server: its users file and its logbook (held in memory).
Imports System.IO
Imports System.Globalization

''' <summary>
''' Parses the semicolon-separated users file into clsSrvUser records, keeping blank and "#" lines
''' so that Save writes them back ahead of the users, and holds the QSOs of every book in one list
''' with IDs counting up from 1. Add turns a client's 24 LoggingData fields into a clsSrvQso, with
''' dates read through HexToDouble as OLE automation dates. View filters by the client's LogBook and
''' LogType and sorts newest first, and SendPage sends the page from LogFirst as LogData lines.
''' Edits and deletes need the QSO's operator or an admin; a QSL manager may also change QSL dates.
''' </summary>
Friend Class clsSrvUser
    Friend UserCall As String = ""
    Friend Password As String = ""          ' a leading "!" marks a one-time password
    Friend MaxState As Integer = eClientState.SWL_Passive
    Friend Mail As String = ""
    Friend Admin As Boolean
    Friend QslManager As Boolean
    Friend PA As Boolean
    Friend FirstName As String = ""
    Friend LastName As String = ""
    Friend Phone As String = ""
    Friend DOK As String = ""
    Friend Pub(4) As Boolean                ' first, last, phone, DOK, mail
    Friend PlusMember As Boolean = False    ' never from the users file
    Friend PlusTime As Date? = Nothing
    Friend OpTime As Integer = 0
    Friend LoggedInBefore As Boolean = False

    Friend ReadOnly Property PlainPassword As String
        Get
            Return If(Password.StartsWith("!"), Password.Substring(1), Password)
        End Get
    End Property
End Class

Friend Class clsSrvUsers
    Private ReadOnly FileName As String
    Private ReadOnly List As New List(Of clsSrvUser)
    Private ReadOnly Comments As New List(Of String)

    Friend Sub New(ByVal UsersFile As String)
        FileName = UsersFile
        If Not File.Exists(FileName) Then Exit Sub
        For Each Line As String In File.ReadAllLines(FileName)
            If Line.Trim = "" OrElse Line.StartsWith("#") Then
                Comments.Add(Line)
                Continue For
            End If
            Dim Fields() As String = Line.Split(";"c)
            Dim User As New clsSrvUser
            User.UserCall = Get_(Fields, 0).ToUpper
            User.Password = Get_(Fields, 1)
            User.MaxState = CInt(Val(If(Get_(Fields, 2) = "", "32", Get_(Fields, 2))))
            User.Mail = Get_(Fields, 3)
            User.Admin = Get_(Fields, 4).ToLower = "true"
            User.QslManager = Get_(Fields, 5).ToLower = "true"
            User.PA = Get_(Fields, 6).ToLower = "true"
            User.FirstName = Get_(Fields, 7)
            User.LastName = Get_(Fields, 8)
            User.Phone = Get_(Fields, 9)
            User.DOK = Get_(Fields, 10)
            Dim PubFlags As String = Get_(Fields, 11)
            For i As Integer = 0 To 4
                User.Pub(i) = PubFlags.Length > i AndAlso PubFlags(i) = "1"c
            Next
            If User.UserCall <> "" Then List.Add(User)
        Next
    End Sub

    Private Shared Function Get_(ByVal Fields() As String, ByVal Index As Integer) As String
        If Index < Fields.Length Then Return Fields(Index).Trim
        Return ""
    End Function

    Friend Function Find(ByVal UserCall As String) As clsSrvUser
        If UserCall Is Nothing Then Return Nothing
        For Each User As clsSrvUser In List
            If String.Equals(User.UserCall, UserCall.Trim, StringComparison.OrdinalIgnoreCase) Then Return User
        Next
        Return Nothing
    End Function

    Friend Sub Save()
        Dim Lines As New List(Of String)(Comments)
        For Each User As clsSrvUser In List
            Dim PubFlags As String = ""
            For i As Integer = 0 To 4
                PubFlags &= If(User.Pub(i), "1", "0")
            Next
            Lines.Add(String.Join(";", {User.UserCall, User.Password, User.MaxState.ToString, User.Mail, User.Admin.ToString, User.QslManager.ToString,
                    User.PA.ToString, User.FirstName, User.LastName, User.Phone, User.DOK, PubFlags}))
        Next
        Try
            File.WriteAllLines(FileName, Lines)
        Catch ex As Exception
            Console.WriteLine("users file not written: " & ex.Message)
        End Try
    End Sub
End Class

Friend Class clsSrvQso
    Friend ID As Integer
    Friend Book As String = ""
    Friend Time As Date                 ' UTC
    Friend Prefix As String = ""
    Friend WorkedCall As String = ""
    Friend Suffix As String = ""
    Friend Op As String = ""
    Friend RstTx As String = ""
    Friend RstRx As String = ""
    Friend Name As String = ""
    Friend QTH As String = ""
    Friend Locator As String = ""
    Friend Comment As String = ""
    Friend Freq As String = "0"         ' as the client sent it (10 Hz)
    Friend Mode As String = ""
    Friend DOK As String = ""
    Friend Power As String = ""
    Friend Ant As String = ""
    Friend Direction As String = "-1"
    Friend My As Boolean
    Friend ClubQsl As Boolean
    Friend OpQsl As Boolean
    Friend QslSent As Date? = Nothing
    Friend QslRcvd As Date? = Nothing
End Class

''' <summary>
''' The station logbook, one list for all books (the book is a field), newest first in views.
''' </summary>
Friend Class clsSrvLogbook
    Private ReadOnly Qsos As New List(Of clsSrvQso)
    Private NextID As Integer = 1

    Private Shared ReadOnly Prefixes(,) As String = {
        {"DL", "Germany"}, {"DA", "Germany"}, {"DB", "Germany"}, {"DC", "Germany"}, {"DD", "Germany"}, {"DF", "Germany"},
        {"DG", "Germany"}, {"DH", "Germany"}, {"DJ", "Germany"}, {"DK", "Germany"}, {"DM", "Germany"}, {"DO", "Germany"},
        {"OE", "Austria"}, {"HB0", "Liechtenstein"}, {"HB", "Switzerland"}, {"F", "France"}, {"G", "England"}, {"M", "England"},
        {"GM", "Scotland"}, {"MM", "Scotland"}, {"GW", "Wales"}, {"GI", "Northern Ireland"}, {"EI", "Ireland"},
        {"I", "Italy"}, {"ON", "Belgium"}, {"PA", "Netherlands"}, {"PD", "Netherlands"}, {"PE", "Netherlands"},
        {"LX", "Luxembourg"}, {"SP", "Poland"}, {"OK", "Czech Republic"}, {"OM", "Slovak Republic"}, {"OZ", "Denmark"},
        {"SM", "Sweden"}, {"LA", "Norway"}, {"OH", "Finland"}, {"EA", "Spain"}, {"CT", "Portugal"}, {"HA", "Hungary"},
        {"YO", "Romania"}, {"LZ", "Bulgaria"}, {"SV", "Greece"}, {"S5", "Slovenia"}, {"9A", "Croatia"}, {"YU", "Serbia"},
        {"ES", "Estonia"}, {"YL", "Latvia"}, {"LY", "Lithuania"}, {"UA", "European Russia"}, {"R", "European Russia"},
        {"UR", "Ukraine"}, {"K", "United States"}, {"W", "United States"}, {"N", "United States"}, {"AA", "United States"},
        {"VE", "Canada"}, {"JA", "Japan"}, {"VK", "Australia"}, {"ZL", "New Zealand"}, {"PY", "Brazil"}, {"LU", "Argentina"},
        {"ZS", "South Africa"}}

    Friend Function Country(ByVal WorkedCall As String) As String
        Dim Best As String = ""
        Dim BestLen As Integer = 0
        If WorkedCall Is Nothing Then Return ""
        WorkedCall = WorkedCall.ToUpper
        For i As Integer = 0 To Prefixes.GetUpperBound(0)
            Dim Prefix As String = Prefixes(i, 0)
            If WorkedCall.StartsWith(Prefix) AndAlso Prefix.Length > BestLen Then
                Best = Prefixes(i, 1)
                BestLen = Prefix.Length
            End If
        Next
        Return Best
    End Function

    Private Shared Function Flag(ByVal Text As String) As Boolean
        Dim Number As Integer
        If Integer.TryParse(Text, Number) Then Return Number <> 0
        Return Text.Trim.ToLower = "true"
    End Function

    ''' <summary>
    ''' LoggingData: op, hex date, prefix, call, suffix, report sent as R;S;T, report received as
    ''' R;S;T (T " " without tone), name, QTH, locator, comment, freq, mode, DOK, power, antenna,
    ''' direction, My, Club-QSL, OP-QSL (24 fields). A report is kept as its digits, "59" / "599".
    ''' </summary>
    Friend Sub Add(ByVal Client As clsSrvClient, ByVal Fields As clsStringSplit)
        Dim Qso As New clsSrvQso
        Qso.ID = NextID : NextID += 1
        Qso.Book = Client.LogBook
        Qso.Op = Client.User.UserCall
        Dim OADate As Double = HexToDouble(Fields.GetStr(1))
        Qso.Time = If(OADate <> 0, Date.FromOADate(OADate), Date.UtcNow)
        Qso.Prefix = Fields.GetStr(2).ToUpper : Qso.WorkedCall = Fields.GetStr(3).ToUpper : Qso.Suffix = Fields.GetStr(4).ToUpper
        Qso.RstTx = (Fields.GetStr(5) & Fields.GetStr(6) & Fields.GetStr(7)).Trim
        Qso.RstRx = (Fields.GetStr(8) & Fields.GetStr(9) & Fields.GetStr(10)).Trim
        Qso.Name = Fields.GetStr(11) : Qso.QTH = Fields.GetStr(12) : Qso.Locator = Fields.GetStr(13) : Qso.Comment = Fields.GetStr(14)
        Qso.Freq = If(IsNumeric(Fields.GetStr(15)), Fields.GetStr(15), "0")
        Qso.Mode = Fields.GetStr(16) : Qso.DOK = Fields.GetStr(17) : Qso.Power = Fields.GetStr(18) : Qso.Ant = Fields.GetStr(19)
        Qso.Direction = If(IsNumeric(Fields.GetStr(20)), Fields.GetStr(20), "-1")
        Qso.My = Flag(Fields.GetStr(21)) : Qso.ClubQsl = Flag(Fields.GetStr(22)) : Qso.OpQsl = Flag(Fields.GetStr(23))
        Qsos.Add(Qso)
    End Sub

    ''' <summary>
    ''' The client's current list: 1 all, 2 own, 3 made with the club call (My not set), 4 with the
    ''' call last sent by WrkdCall.
    ''' </summary>
    Friend Function View(ByVal Client As clsSrvClient) As List(Of clsSrvQso)
        Dim UserCall As String = If(Client.User Is Nothing, "", Client.User.UserCall)
        Dim Found = Qsos.Where(Function(Qso) Qso.Book = Client.LogBook)
        Select Case Client.LogType
            Case 2 : Found = Found.Where(Function(Qso) Qso.Op = UserCall)
            Case 3 : Found = Found.Where(Function(Qso) Not Qso.My)
            Case 4 : Found = Found.Where(Function(Qso) Client.LogCallFilter <> "" AndAlso
                    (Qso.WorkedCall = Client.LogCallFilter OrElse Qso.Prefix = Client.LogCallFilter))
        End Select
        Return Found.OrderByDescending(Function(Qso) Qso.Time).ThenByDescending(Function(Qso) Qso.ID).ToList
    End Function

    Friend Sub SendPage(ByVal Client As clsSrvClient, ByVal WithCount As Boolean)
        If Client.LogType <= 0 Then Exit Sub
        Dim Records As List(Of clsSrvQso) = View(Client)
        Dim Lines As Integer = If(Client.LogLines <= 0, 20, Client.LogLines)
        If WithCount Then Client.Send(eTeleDef.NumberOfViewRecords, Records.Count.ToString)
        Dim Page As List(Of clsSrvQso) = Records.Skip(Client.LogFirst - 1).Take(Lines).ToList
        For i As Integer = 0 To Page.Count - 1
            Client.Send(eTeleDef.LogData, (i + 1).ToString & ";" & Page.Count.ToString & ";" & LogLine(Page(i)))
        Next
    End Sub

    Friend Sub RefreshViewers(ByVal Book As String)
        For Each Client As clsSrvClient In Clients
            If Client.LogType > 0 AndAlso Client.LogBook = Book Then SendPage(Client, True)
        Next
    End Sub

    ''' <summary>
    ''' LogData fields 2-24.
    ''' </summary>
    Private Function LogLine(ByVal Qso As clsSrvQso) As String
        Return String.Join(";", {Qso.ID.ToString, DoubleToHex(Qso.Time.ToOADate), Qso.Prefix, Qso.WorkedCall, Qso.Suffix, Qso.Op,
                                 Clean(Qso.RstTx), Clean(Qso.RstRx), Clean(Qso.Name), Clean(Qso.QTH),
                                 Clean(Qso.DOK), Clean(Qso.Locator), Clean(Qso.Comment),
                                 Qso.Freq, Clean(Qso.Mode), Clean(Qso.Power), Clean(Qso.Ant), Qso.Direction,
                                 Qso.My.ToString, Qso.ClubQsl.ToString, Qso.OpQsl.ToString,
                                 If(Qso.QslSent.HasValue, DoubleToHex(Qso.QslSent.Value.ToOADate), ""),
                                 If(Qso.QslRcvd.HasValue, DoubleToHex(Qso.QslRcvd.Value.ToOADate), "")})
    End Function

    Private Function FindQso(ByVal ID As Integer) As clsSrvQso
        Return Qsos.FirstOrDefault(Function(Qso) Qso.ID = ID)
    End Function

    Private Shared Function MayEdit(ByVal Client As clsSrvClient, ByVal Qso As clsSrvQso) As Boolean
        Return Client.User IsNot Nothing AndAlso (Qso.Op = Client.User.UserCall OrElse Client.User.Admin)
    End Function

    Friend Sub ChangeField(ByVal Client As clsSrvClient, ByVal ID As Integer, ByVal FieldName As String, ByVal Value As String)
        Dim Qso As clsSrvQso = FindQso(ID)
        If Qso Is Nothing OrElse Client.User Is Nothing Then Exit Sub
        Dim QslField As Boolean = (FieldName = "QSL_Tx" OrElse FieldName = "QSL_Rec")
        If Not (MayEdit(Client, Qso) OrElse (QslField AndAlso Client.User.QslManager)) Then Exit Sub
        Select Case FieldName
            Case "RstTx" : Qso.RstTx = Value
            Case "RstRx" : Qso.RstRx = Value
            Case "Name" : Qso.Name = Value
            Case "QTH" : Qso.QTH = Value
            Case "Locator" : Qso.Locator = Value
            Case "DOK" : Qso.DOK = Value
            Case "Comment" : Qso.Comment = Value
            Case "My" : Qso.My = Flag(Value)
            Case "C_QSL" : Qso.ClubQsl = Flag(Value)
            Case "OP_QSL" : Qso.OpQsl = Flag(Value)
            Case "QSL_Tx", "QSL_Rec"
                Dim QslDate As Date? = Nothing
                If Value <> "DELETE" AndAlso Value.Length = 16 Then QslDate = Date.FromOADate(HexToDouble(Value))
                If FieldName = "QSL_Tx" Then Qso.QslSent = QslDate Else Qso.QslRcvd = QslDate
            Case "Datum", "Zeit"
                If Value.Length = 16 Then Qso.Time = Date.FromOADate(HexToDouble(Value))
        End Select
    End Sub

    Friend Sub ChangeCall(ByVal Client As clsSrvClient, ByVal ID As Integer, ByVal WorkedCall As String, ByVal Prefix As String, ByVal Suffix As String)
        Dim Qso As clsSrvQso = FindQso(ID)
        If Qso Is Nothing OrElse Not MayEdit(Client, Qso) Then Exit Sub
        Qso.WorkedCall = WorkedCall.ToUpper : Qso.Prefix = Prefix.ToUpper : Qso.Suffix = Suffix.ToUpper
    End Sub

    Friend Sub Delete(ByVal Client As clsSrvClient, ByVal ID As Integer)
        Dim Qso As clsSrvQso = FindQso(ID)
        If Qso IsNot Nothing AndAlso Client.User IsNot Nothing AndAlso (Qso.Op = Client.User.UserCall OrElse Client.User.Admin) Then Qsos.Remove(Qso)
    End Sub

    ' ----- ADIF export ----------------------------------------------------------------------------
    Private Function ExportSet(ByVal Client As clsSrvClient, ByVal NoQslSent As Boolean) As IEnumerable(Of clsSrvQso)
        Dim UserCall As String = If(Client.User Is Nothing, "", Client.User.UserCall)
        Dim All As Boolean = Client.User IsNot Nothing AndAlso (Client.User.Admin OrElse Client.User.QslManager)
        Return Qsos.Where(Function(Qso) Qso.Book = Client.LogBook AndAlso (All OrElse Qso.Op = UserCall) AndAlso
            (Not NoQslSent OrElse Not Qso.QslSent.HasValue))
    End Function

    ''' <summary>
    ''' RequLogExportInfo "noQslSent[;begin;end]" -> "flag;begin;end;count".
    ''' </summary>
    Friend Function ExportInfo(ByVal Client As clsSrvClient, ByVal Fields As clsStringSplit) As String
        Dim NoQsl As Boolean = Flag(Fields.GetStr(0))
        Dim Found = ExportSet(Client, NoQsl)
        If Fields.GetStr(1).Length = 16 AndAlso Fields.GetStr(2).Length = 16 Then
            Dim FromDate As Date = Date.FromOADate(HexToDouble(Fields.GetStr(1)))
            Dim ToDate As Date = Date.FromOADate(HexToDouble(Fields.GetStr(2)))
            Return "True;" & Fields.GetStr(1) & ";" & Fields.GetStr(2) & ";" &
                Found.Count(Function(Qso) Qso.Time >= FromDate AndAlso Qso.Time < ToDate).ToString
        End If
        If Not Found.Any Then Return "False;;;0"
        Dim First As Date = Found.Min(Function(Qso) Qso.Time).Date
        Dim Last As Date = Found.Max(Function(Qso) Qso.Time)
        Return "False;" & DoubleToHex(First.ToOADate) & ";" & DoubleToHex(Last.ToOADate) & ";" & Found.Count.ToString
    End Function

    ''' <summary>
    ''' CreateLogExportData "noQslSent;markSent;begin;end": the list for RequLogExportData, oldest first.
    ''' </summary>
    Friend Function CreateExport(ByVal Client As clsSrvClient, ByVal Fields As clsStringSplit) As Integer
        Dim FromDate As Date = Date.FromOADate(HexToDouble(Fields.GetStr(2)))
        Dim ToDate As Date = Date.FromOADate(HexToDouble(Fields.GetStr(3)))
        Dim Found = ExportSet(Client, Flag(Fields.GetStr(0))).Where(Function(Qso) Qso.Time >= FromDate AndAlso
            Qso.Time < ToDate).OrderBy(Function(Qso) Qso.Time).ToList
        If Flag(Fields.GetStr(1)) Then
            For Each Qso As clsSrvQso In Found
                Qso.QslSent = Date.UtcNow.Date
            Next
        End If
        Client.ExportList = Found
        Return Found.Count
    End Function

    ''' <summary>
    ''' The 23 ADIF-ready fields frmLogExport writes.
    ''' </summary>
    Friend Function ExportLine(ByVal Qso As clsSrvQso) As String
        Dim MHz As String = (Val(Qso.Freq) / 100000.0).ToString("0.00000", CultureInfo.InvariantCulture)
        Return String.Join(";", {Qso.Time.ToString("yyyyMMdd"), Qso.Time.ToString("HHmmss"), Qso.Prefix, Qso.WorkedCall, Qso.Suffix, Qso.Op,
                                 Clean(Qso.RstTx), Clean(Qso.RstRx), Clean(Qso.Name), Clean(Qso.QTH),
                                 Clean(Qso.DOK), Clean(Qso.Locator), Clean(Qso.Comment),
                                 MHz, Clean(Qso.Mode), Clean(Qso.Power), Clean(Qso.Ant), Qso.Direction,
                                 If(Qso.My, "Y", ""), If(Qso.ClubQsl, "Y", ""), If(Qso.OpQsl, "Y", ""),
                                 If(Qso.QslSent.HasValue, Qso.QslSent.Value.ToString("yyyyMMdd"), ""),
                                 If(Qso.QslRcvd.HasValue, Qso.QslRcvd.Value.ToString("yyyyMMdd"), "")})
    End Function

End Class
