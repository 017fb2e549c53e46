' Wraps one SerialPort for line-based ASCII traffic. InitPort (re)opens it, WriteLine sends
' commands ended by a carriage return, and incoming bytes are assembled into lines and handed back
' through evData. Received lines and I/O errors both go through the caller object's late-bound
' Invoke, so the events run wherever that Invoke runs them rather than directly on the port's
' receive thread. Failures surface as evError or a False return instead of exceptions.
Imports System.IO.Ports
Imports System.Text


Friend Class clsSerial_IO

#Region " Variables "
    Private ReadOnly lcObjCaller As Object
    Private WithEvents SerialPort As New SerialPort
#End Region


#Region " Constructors "

    Friend Sub New(ByVal ObjCaller As Object)
        lcObjCaller = ObjCaller
    End Sub

#End Region

#Region " Methods "

    ' Initialize
    Friend ReadOnly Property Ports As String()
        Get
            Dim ReturnValue As String()
            ReturnValue = System.IO.Ports.SerialPort.GetPortNames()
            Return ReturnValue
        End Get
    End Property

    Friend Function InitPort(ByVal Port As String, ByVal BaudRate As Integer) As Boolean
        Dim ReturnValue As Boolean
        ' Closing first lets the same instance be re-initialized with another port or baud rate,
        ' since PortName cannot change while the port is open.
        If SerialPort.IsOpen Then SerialPort.Close()
        With SerialPort
            If Not String.IsNullOrEmpty(Port) Then
                Try
                    .Handshake = Handshake.None
                    .PortName = Port
                    .BaudRate = BaudRate
                    .StopBits = StopBits.One
                    .Parity = Parity.None
                    ' With NewLine set to a carriage return, WriteLine appends byte 13, the same
                    ' terminator the receive handler splits lines on.
                    .NewLine = vbCr
                    .Open()

                    ReturnValue = True

                Catch e As Exception
                    ReturnValue = False
                End Try
            Else
                ReturnValue = False
            End If
        End With
        Return ReturnValue
    End Function

    ' Close
    Friend Sub Close()
        Try
            SerialPort.Close()
        Catch e As Exception
        End Try
    End Sub

    ' Write data to the line
    Friend Sub WriteLine(ByVal Command As String)
        Try
            SerialPort.WriteLine(Command)
        Catch e As Exception
            ' A failed write is reported through the same evError path as a read failure.
            lcObjCaller.Invoke(New myReadErrorDelegate(AddressOf IO_Error))
        End Try
    End Sub

    ' Receive data from the line
    Dim ReceiveBuffer(31) As Byte, ReceiveIndex As Integer = 0
    ''' <summary>
    ''' Bytes collect in ReceiveBuffer across calls until a 13 arrives, and 10 is discarded, so both
    ''' CR LF and a bare CR end a line. Only indices 0 to 30 are filled, so a line longer than 31
    ''' bytes keeps its first 31 and loses the rest up to the next 13.
    ''' </summary>
    Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        While SerialPort.BytesToRead <> 0
            Try
                Dim _byte As Byte = CByte(SerialPort.ReadByte)
                Select Case _byte
                    Case 10 ' 10 = NOK. Ignore
                    Case 13 ' 13 = Command End. Full Command Received
                        Dim myData As New myDataDelegate(AddressOf DataReceived)
                        Dim Args(0)
                        If ReceiveIndex > 0 Then
                            Args(0) = System.Text.Encoding.ASCII.GetString(ReceiveBuffer, 0, ReceiveIndex)
                        Else
                            ' A bare carriage return still raises evData, with an empty string.
                            Args(0) = String.Empty
                        End If
                        ReceiveIndex = LBound(ReceiveBuffer)
                        lcObjCaller.Invoke(myData, Args)
                    Case Else
                        If ReceiveIndex < UBound(ReceiveBuffer) Then
                            ReceiveBuffer(ReceiveIndex) = _byte
                            ReceiveIndex += 1
                        Else
                            ' Drop what we have received. There is an error with no 13 character.
                        End If
                End Select

            Catch ex As Exception
                Try
                    lcObjCaller.Invoke(New myReadErrorDelegate(AddressOf IO_Error))
                Catch

                End Try
                ' After a read failure the loop stops, and any remaining bytes wait for the next
                ' DataReceived event; a failure while reporting the error is ignored.
                Exit While
            End Try
        End While
    End Sub

#End Region

#Region " Events "

#Region " Call back functions "

#Region " Data Received "
    Private Delegate Sub myDataDelegate(ByVal Data As String)
    Friend Event evData(ByVal Data As String)
    Private Sub DataReceived(ByVal Data As String)
        RaiseEvent evData(Data)
    End Sub
#End Region

#End Region

#Region " Errors "
    Private Delegate Sub myReadErrorDelegate()
    Private Delegate Sub myWriteErrorDelegate()
    Friend Event evError()
    Private Sub IO_Error()
        RaiseEvent evError()
    End Sub

#End Region
#End Region

End Class
