' Keeps the current UTC date and time, frequency, mode, antenna, direction and power, and raises
' one event per value whenever that value changes. Each setter compares the new value with the
' stored one and stays silent on an equal write, so listeners only hear real changes. A one-second
' Windows Forms timer re-reads the UTC clock and raises the date and time events only when their
' short formatted strings differ from the last ones. TriggerEvents raises every event at once with
' the current values, whether or not they changed.
Imports System.Math
Imports System.Windows.Forms.Timer

Public Class clsLogInterface

    Public Event evDateString(ByVal DataString As String)
    Public Event evTimeString(ByVal TimeString As String)
    Public Event evFreq(ByVal Freq As Int64)
    Public Event evModeString(ByVal ModeString As String)
    Public Event evAntenne(ByVal Antenne As Byte)
    Public Event evAntenneString(ByVal AntenneString As String)
    Public Event evDirectionString(ByVal DirectionString As String)
    Public Event evPowerString(ByVal PowerString As String)

    ''' <summary>
    ''' A Windows Forms timer raises Tick through the message loop of its owning thread, so the date
    ''' and time events are raised on that thread.
    ''' </summary>
    Private WithEvents oTimer As New Timer

    Private lcDate As Date

    Private lcDateString As String
    Private lcTimeString As String

    Private lcFrequenz As Int64
    Private lcMode As eMode

    Private lcAntenne As Byte
    Private lcAntenneString As String

    Private lcDirection As UShort
    Private lcPowerString As String

    Sub New()
        With oTimer
            .Interval = 1000
            .Enabled = True
        End With

        ' The initial strings are formatted here, so the first tick raises the date and time
        ' events only if the formatted text has changed since construction.
        lcDate = Now.ToUniversalTime

        lcDateString = lcDate.ToShortDateString
        lcTimeString = lcDate.ToShortTimeString

    End Sub

    ''' <summary>
    ''' Raises all eight events unconditionally, including evAntenne and evAntenneString, which the
    ''' setters otherwise raise only on a change.
    ''' </summary>
    Friend Sub TriggerEvents()
        RaiseEvent evDateString(DateString)
        RaiseEvent evTimeString(TimeString)
        RaiseEvent evAntenne(Antenne)
        RaiseEvent evAntenneString(AntenneString)
        RaiseEvent evDirectionString(DirectionString)
        RaiseEvent evFreq(Freq)
        RaiseEvent evModeString(ModeString)
        RaiseEvent evPowerString(PowerString)
    End Sub

    Friend ReadOnly Property TimeString() As String
        Get
            Return lcTimeString
        End Get
    End Property

    Friend ReadOnly Property DateString() As String
        Get
            Return lcDateString
        End Get
    End Property

    Friend ReadOnly Property DateTime() As Date
        Get
            Return lcDate
        End Get
    End Property

    Friend Property PowerString() As String
        Get
            Return lcPowerString
        End Get
        Set(ByVal Data As String)
            ' VB string "=" treats Nothing and "" as equal, so setting "" while the field is still
            ' Nothing raises no event.
            If lcPowerString = Data Then Exit Property

            lcPowerString = Data

            RaiseEvent evPowerString(PowerString)

        End Set
    End Property

    Friend Property Direction() As UShort
        Get
            Return lcDirection
        End Get
        Set(ByVal Data As UShort)
            If Not lcDirection = Data Then
                lcDirection = Data

                RaiseEvent evDirectionString(DirectionString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain decimal text of the stored value, e.g. 270 gives "270", with no padding or unit.
    ''' </summary>
    Friend ReadOnly Property DirectionString As String
        Get
            Return lcDirection.ToString
        End Get
    End Property

    Friend Property Antenne As Byte
        Get
            Return lcAntenne
        End Get
        Set(ByVal Data As Byte)
            If lcAntenne = Data Then Exit Property

            lcAntenne = Data
            RaiseEvent evAntenne(lcAntenne)

        End Set
    End Property

    Friend Property AntenneString() As String
        Get
            Return lcAntenneString
        End Get
        Set(ByVal Data As String)
            If lcAntenneString = Data Then Exit Property

            lcAntenneString = Data

            RaiseEvent evAntenneString(lcAntenneString)

        End Set
    End Property


    Friend Property Frequenz() As Int64
        Get
            Return lcFrequenz
        End Get
        Set(ByVal Data As Int64)
            If lcFrequenz = Data Then Exit Property

            lcFrequenz = Data
            RaiseEvent evFreq(lcFrequenz)

        End Set
    End Property

    ''' <summary>
    ''' This is a read-only alias of the same field as Frequenz, which TriggerEvents uses.
    ''' </summary>
    Friend ReadOnly Property Freq() As Int64
        Get
            Return lcFrequenz
        End Get
    End Property

    Friend Property Mode() As eMode
        Get
            Return lcMode
        End Get
        Set(ByVal Data As eMode)
            If Not lcMode = Data Then
                lcMode = Data

                ' The event carries the text form rather than the enum, so a switch between CW and
                ' CW_R changes the mode without changing the text that listeners receive.
                RaiseEvent evModeString(GetModeString(lcMode))
            End If
        End Set
    End Property

    Friend ReadOnly Property ModeString() As String
        Get
            Return GetModeString(lcMode)
        End Get
    End Property

    Private Sub oTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oTimer.Tick
        Dim tmpDate As Date
        Dim tmpDateString As String
        Dim tmpTimeString As String

        ' Both strings come from one reading, so the date and time cannot come from different
        ' instants.
        tmpDate = Now.ToUniversalTime
        tmpDateString = tmpDate.ToShortDateString
        tmpTimeString = tmpDate.ToShortTimeString

        If Not lcDateString = tmpDateString Then
            lcDateString = tmpDateString
            RaiseEvent evDateString(lcDateString)
        End If

        ' If the short time pattern has no seconds, this fires about once a minute even though the
        ' timer ticks every second.
        If Not lcTimeString = tmpTimeString Then
            lcTimeString = tmpTimeString
            RaiseEvent evTimeString(lcTimeString)
        End If

        ' This field is refreshed on every tick even when no event fires, so DateTime is never
        ' more than about one interval old.
        lcDate = tmpDate

    End Sub

    ''' <summary>
    ''' Values outside the listed modes map to String.Empty.
    ''' </summary>
    Private Function GetModeString(ByVal Data As eMode) As String

        If Data = eMode.AM Then
            GetModeString = "AM"
        ElseIf Data = eMode.FM Then
            GetModeString = "FM"
        ElseIf Data = eMode.LSB Then
            GetModeString = "LSB"
        ElseIf Data = eMode.USB Then
            GetModeString = "USB"
        ElseIf Data = eMode.CW Then
            GetModeString = "CW"
        ElseIf Data = eMode.CW_R Then
            GetModeString = "CW"
        Else
            GetModeString = System.String.Empty
        End If
    End Function


End Class
