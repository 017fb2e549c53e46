' Stand-in for the remote station's server: its users file and its logbook (held in memory).
Imports System.IO
Imports System.Globalization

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
            Dim f() As String = Line.Split(";"c)
            Dim u As New clsSrvUser
            u.UserCall = Get_(f, 0).ToUpper
            u.Password = Get_(f, 1)
            u.MaxState = CInt(Val(If(Get_(f, 2) = "", "32", Get_(f, 2))))
            u.Mail = Get_(f, 3)
            u.Admin = Get_(f, 4).ToLower = "true"
            u.QslManager = Get_(f, 5).ToLower = "true"
            u.PA = Get_(f, 6).ToLower = "true"
            u.FirstName = Get_(f, 7)
            u.LastName = Get_(f, 8)
            u.Phone = Get_(f, 9)
            u.DOK = Get_(f, 10)
            Dim p As String = Get_(f, 11)
            For i As Integer = 0 To 4
                u.Pub(i) = p.Length > i AndAlso p(i) = "1"c
            Next
            If u.UserCall <> "" Then List.Add(u)
        Next
    End Sub

    Private Shared Function Get_(ByVal f() As String, ByVal i As Integer) As String
        If i < f.Length Then Return f(i).Trim
        Return ""
    End Function

    Friend Function Find(ByVal UserCall As String) As clsSrvUser
        If UserCall Is Nothing Then Return Nothing
        For Each u As clsSrvUser In List
            If String.Equals(u.UserCall, UserCall.Trim, StringComparison.OrdinalIgnoreCase) Then Return u
        Next
        Return Nothing
    End Function

    Friend Sub Save()
        Dim Lines As New List(Of String)(Comments)
        For Each u As clsSrvUser In List
            Dim p As String = ""
            For i As Integer = 0 To 4
                p &= If(u.Pub(i), "1", "0")
            Next
            Lines.Add(String.Join(";", {u.UserCall, u.Password, u.MaxState.ToString, u.Mail, u.Admin.ToString, u.QslManager.ToString, u.PA.ToString, u.FirstName, u.LastName, u.Phone, u.DOK, p}))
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
            Dim p As String = Prefixes(i, 0)
            If WorkedCall.StartsWith(p) AndAlso p.Length > BestLen Then
                Best = Prefixes(i, 1)
                BestLen = p.Length
            End If
        Next
        Return Best
    End Function

    Private Shared Function Flag(ByVal Text As String) As Boolean
        Dim v As Integer
        If Integer.TryParse(Text, v) Then Return v <> 0
        Return Text.Trim.ToLower = "true"
    End Function

    ''' <summary>
    ''' LoggingData: op, hex date, prefix, call, suffix, report sent as R;S;T, report received as
    ''' R;S;T (T " " without tone), name, QTH, locator, comment, freq, mode, DOK, power, antenna,
    ''' direction, My, Club-QSL, OP-QSL (24 fields). A report is kept as its digits, "59" / "599".
    ''' </summary>
    Friend Sub Add(ByVal c As clsSrvClient, ByVal s As clsStringSplit)
        Dim q As New clsSrvQso
        q.ID = NextID : NextID += 1
        q.Book = c.LogBook
        q.Op = c.User.UserCall
        Dim d As Double = HexToDouble(s.GetStr(1))
        q.Time = If(d <> 0, Date.FromOADate(d), Date.UtcNow)
        q.Prefix = s.GetStr(2).ToUpper : q.WorkedCall = s.GetStr(3).ToUpper : q.Suffix = s.GetStr(4).ToUpper
        q.RstTx = (s.GetStr(5) & s.GetStr(6) & s.GetStr(7)).Trim : q.RstRx = (s.GetStr(8) & s.GetStr(9) & s.GetStr(10)).Trim
        q.Name = s.GetStr(11) : q.QTH = s.GetStr(12) : q.Locator = s.GetStr(13) : q.Comment = s.GetStr(14)
        q.Freq = If(IsNumeric(s.GetStr(15)), s.GetStr(15), "0")
        q.Mode = s.GetStr(16) : q.DOK = s.GetStr(17) : q.Power = s.GetStr(18) : q.Ant = s.GetStr(19)
        q.Direction = If(IsNumeric(s.GetStr(20)), s.GetStr(20), "-1")
        q.My = Flag(s.GetStr(21)) : q.ClubQsl = Flag(s.GetStr(22)) : q.OpQsl = Flag(s.GetStr(23))
        Qsos.Add(q)
    End Sub

    ''' <summary>
    ''' The client's current list: 1 all, 2 own, 3 made with the club call (My not set), 4 with the
    ''' call last sent by WrkdCall.
    ''' </summary>
    Friend Function View(ByVal c As clsSrvClient) As List(Of clsSrvQso)
        Dim UserCall As String = If(c.User Is Nothing, "", c.User.UserCall)
        Dim r = Qsos.Where(Function(q) q.Book = c.LogBook)
        Select Case c.LogType
            Case 2 : r = r.Where(Function(q) q.Op = UserCall)
            Case 3 : r = r.Where(Function(q) Not q.My)
            Case 4 : r = r.Where(Function(q) c.LogCallFilter <> "" AndAlso (q.WorkedCall = c.LogCallFilter OrElse q.Prefix = c.LogCallFilter))
        End Select
        Return r.OrderByDescending(Function(q) q.Time).ThenByDescending(Function(q) q.ID).ToList
    End Function

    Friend Sub SendPage(ByVal c As clsSrvClient, ByVal WithCount As Boolean)
        If c.LogType <= 0 Then Exit Sub
        Dim v As List(Of clsSrvQso) = View(c)
        Dim Lines As Integer = If(c.LogLines <= 0, 20, c.LogLines)
        If WithCount Then c.Send(eTeleDef.NumberOfViewRecords, v.Count.ToString)
        Dim Page As List(Of clsSrvQso) = v.Skip(c.LogFirst - 1).Take(Lines).ToList
        For i As Integer = 0 To Page.Count - 1
            c.Send(eTeleDef.LogData, (i + 1).ToString & ";" & Page.Count.ToString & ";" & LogLine(Page(i)))
        Next
    End Sub

    Friend Sub RefreshViewers(ByVal Book As String)
        For Each o As clsSrvClient In Clients
            If o.LogType > 0 AndAlso o.LogBook = Book Then SendPage(o, True)
        Next
    End Sub

    ''' <summary>
    ''' LogData fields 2-24.
    ''' </summary>
    Private Function LogLine(ByVal q As clsSrvQso) As String
        Return String.Join(";", {q.ID.ToString, DoubleToHex(q.Time.ToOADate), q.Prefix, q.WorkedCall, q.Suffix, q.Op,
                                 Clean(q.RstTx), Clean(q.RstRx), Clean(q.Name), Clean(q.QTH), Clean(q.DOK), Clean(q.Locator), Clean(q.Comment),
                                 q.Freq, Clean(q.Mode), Clean(q.Power), Clean(q.Ant), q.Direction,
                                 q.My.ToString, q.ClubQsl.ToString, q.OpQsl.ToString,
                                 If(q.QslSent.HasValue, DoubleToHex(q.QslSent.Value.ToOADate), ""),
                                 If(q.QslRcvd.HasValue, DoubleToHex(q.QslRcvd.Value.ToOADate), "")})
    End Function

    Private Function FindQso(ByVal ID As Integer) As clsSrvQso
        Return Qsos.FirstOrDefault(Function(q) q.ID = ID)
    End Function

    Private Shared Function MayEdit(ByVal c As clsSrvClient, ByVal q As clsSrvQso) As Boolean
        Return c.User IsNot Nothing AndAlso (q.Op = c.User.UserCall OrElse c.User.Admin)
    End Function

    Friend Sub ChangeField(ByVal c As clsSrvClient, ByVal ID As Integer, ByVal FieldName As String, ByVal Value As String)
        Dim q As clsSrvQso = FindQso(ID)
        If q Is Nothing OrElse c.User Is Nothing Then Exit Sub
        Dim QslField As Boolean = (FieldName = "QSL_Tx" OrElse FieldName = "QSL_Rec")
        If Not (MayEdit(c, q) OrElse (QslField AndAlso c.User.QslManager)) Then Exit Sub
        Select Case FieldName
            Case "RstTx" : q.RstTx = Value
            Case "RstRx" : q.RstRx = Value
            Case "Name" : q.Name = Value
            Case "QTH" : q.QTH = Value
            Case "Locator" : q.Locator = Value
            Case "DOK" : q.DOK = Value
            Case "Comment" : q.Comment = Value
            Case "My" : q.My = Flag(Value)
            Case "C_QSL" : q.ClubQsl = Flag(Value)
            Case "OP_QSL" : q.OpQsl = Flag(Value)
            Case "QSL_Tx", "QSL_Rec"
                Dim d As Date? = Nothing
                If Value <> "DELETE" AndAlso Value.Length = 16 Then d = Date.FromOADate(HexToDouble(Value))
                If FieldName = "QSL_Tx" Then q.QslSent = d Else q.QslRcvd = d
            Case "Datum", "Zeit"
                If Value.Length = 16 Then q.Time = Date.FromOADate(HexToDouble(Value))
        End Select
    End Sub

    Friend Sub ChangeCall(ByVal c As clsSrvClient, ByVal ID As Integer, ByVal WorkedCall As String, ByVal Prefix As String, ByVal Suffix As String)
        Dim q As clsSrvQso = FindQso(ID)
        If q Is Nothing OrElse Not MayEdit(c, q) Then Exit Sub
        q.WorkedCall = WorkedCall.ToUpper : q.Prefix = Prefix.ToUpper : q.Suffix = Suffix.ToUpper
    End Sub

    Friend Sub Delete(ByVal c As clsSrvClient, ByVal ID As Integer)
        Dim q As clsSrvQso = FindQso(ID)
        If q IsNot Nothing AndAlso c.User IsNot Nothing AndAlso (q.Op = c.User.UserCall OrElse c.User.Admin) Then Qsos.Remove(q)
    End Sub

    ' ----- ADIF export ----------------------------------------------------------------------------
    Private Function ExportSet(ByVal c As clsSrvClient, ByVal NoQslSent As Boolean) As IEnumerable(Of clsSrvQso)
        Dim UserCall As String = If(c.User Is Nothing, "", c.User.UserCall)
        Dim All As Boolean = c.User IsNot Nothing AndAlso (c.User.Admin OrElse c.User.QslManager)
        Return Qsos.Where(Function(q) q.Book = c.LogBook AndAlso (All OrElse q.Op = UserCall) AndAlso (Not NoQslSent OrElse Not q.QslSent.HasValue))
    End Function

    ''' <summary>
    ''' RequLogExportInfo "noQslSent[;begin;end]" -> "flag;begin;end;count".
    ''' </summary>
    Friend Function ExportInfo(ByVal c As clsSrvClient, ByVal s As clsStringSplit) As String
        Dim NoQsl As Boolean = Flag(s.GetStr(0))
        Dim r = ExportSet(c, NoQsl)
        If s.GetStr(1).Length = 16 AndAlso s.GetStr(2).Length = 16 Then
            Dim b As Date = Date.FromOADate(HexToDouble(s.GetStr(1)))
            Dim e As Date = Date.FromOADate(HexToDouble(s.GetStr(2)))
            Return "True;" & s.GetStr(1) & ";" & s.GetStr(2) & ";" & r.Count(Function(q) q.Time >= b AndAlso q.Time < e).ToString
        End If
        If Not r.Any Then Return "False;;;0"
        Dim First As Date = r.Min(Function(q) q.Time).Date
        Dim Last As Date = r.Max(Function(q) q.Time)
        Return "False;" & DoubleToHex(First.ToOADate) & ";" & DoubleToHex(Last.ToOADate) & ";" & r.Count.ToString
    End Function

    ''' <summary>
    ''' CreateLogExportData "noQslSent;markSent;begin;end": the list for RequLogExportData, oldest first.
    ''' </summary>
    Friend Function CreateExport(ByVal c As clsSrvClient, ByVal s As clsStringSplit) As Integer
        Dim b As Date = Date.FromOADate(HexToDouble(s.GetStr(2)))
        Dim e As Date = Date.FromOADate(HexToDouble(s.GetStr(3)))
        Dim r = ExportSet(c, Flag(s.GetStr(0))).Where(Function(q) q.Time >= b AndAlso q.Time < e).OrderBy(Function(q) q.Time).ToList
        If Flag(s.GetStr(1)) Then
            For Each q As clsSrvQso In r
                q.QslSent = Date.UtcNow.Date
            Next
        End If
        c.ExportList = r
        Return r.Count
    End Function

    ''' <summary>
    ''' The 23 ADIF-ready fields frmLogExport writes.
    ''' </summary>
    Friend Function ExportLine(ByVal q As clsSrvQso) As String
        Dim MHz As String = (Val(q.Freq) / 100000.0).ToString("0.00000", CultureInfo.InvariantCulture)
        Return String.Join(";", {q.Time.ToString("yyyyMMdd"), q.Time.ToString("HHmmss"), q.Prefix, q.WorkedCall, q.Suffix, q.Op,
                                 Clean(q.RstTx), Clean(q.RstRx), Clean(q.Name), Clean(q.QTH), Clean(q.DOK), Clean(q.Locator), Clean(q.Comment),
                                 MHz, Clean(q.Mode), Clean(q.Power), Clean(q.Ant), q.Direction,
                                 If(q.My, "Y", ""), If(q.ClubQsl, "Y", ""), If(q.OpQsl, "Y", ""),
                                 If(q.QslSent.HasValue, q.QslSent.Value.ToString("yyyyMMdd"), ""),
                                 If(q.QslRcvd.HasValue, q.QslRcvd.Value.ToString("yyyyMMdd"), "")})
    End Function

End Class
