Imports System.Text
Friend Class clsTeleCodec
    '=======================================================================================================
    '   Класс обеспечивает оформление прозрачности передачи данных (DLE в данных = DLE/DLE)
    '========================================================================================================
    '   +0  2 байта DLE/STX - заголовок записи
    '   +2  1 байт  типа записи
    '   +3  1 байт  команды
    '   +4  N байт  данные
    '   +4+N 2 байта DLE/ETX - завершения записи
    '   
    '========================================================================================================
    Private Const DLE As Byte = &H10        ' byte Data Line Escape
    Private Const STX As Byte = &H2         ' byte Start of teXt
    Private Const ETX As Byte = &H3         ' byte End of teXt
    '========================================================================================================
    'Деклараиця классов: Для копирования
    '========================================================================================================
    Private Enum enTeleDataState
        WaitForSTX = 0
        Type = 1
        Command = 2
        Data = 3
    End Enum
    Friend Enum eRecordType
        Data_ByteArray = 0
        Data_String = 1
        ConnectCheck_Client = 2
        ConnectCheck_Server = 3
    End Enum
    '========================================================================================================
    'Деклараиця переменных: Для копирования
    '========================================================================================================
    Private DataByte(1536) As Byte                                          ' буфер записи
    Private DLE_Flag As Boolean = False                                     ' Признак одиночного DLE
    Private State As enTeleDataState = enTeleDataState.WaitForSTX           ' флаг состояния чтения записи
    Private TeleType As eRecordType                                         ' Тип записи
    Private Command As Byte                                                 ' команда
    Private DataIndex As Integer = 0                                        ' указатель на данные при чтении полученных из очереди байт
    Private oCrypt As clsSimpleCrypt                                        ' Объект для шифрования
    '========================================================================================================
    'Обработка событий: Для копирования
    '========================================================================================================
    Private ReadOnly lcID As Integer
    Private ReadOnly lcDataCB As DataCB
    Friend Delegate Sub DataCB(ByVal ID As Integer, ByVal Command As Byte, ByVal Data As String)
    Private ReadOnly lcDataArrayCB As DataArrayCB
    Friend Delegate Sub DataArrayCB(ByVal ID As Integer, ByVal Command As Byte, ByVal Data() As Byte)
    Private ReadOnly lcConnectCheckClientCB As ConnectCheckClientCB
    Friend Delegate Sub ConnectCheckClientCB(ByVal ID As Integer, ByVal CheckID As ULong, ByVal Time As Integer)
    Private ReadOnly lcConnectCheckServerCB As ConnectCheckServerCB
    Friend Delegate Sub ConnectCheckServerCB(ByVal ID As Integer, ByVal CheckID As ULong, ByVal Time As Integer)
    '========================================================================================================
    'деклараиця методов: Для копирования
    '========================================================================================================
    Friend Sub New(ByVal CryptKey As String)
        '==============================================================================================
        'Конструтор класса
        '==============================================================================================
        oCrypt = New clsSimpleCrypt(CryptKey)
        lcDataCB = Nothing
        lcDataArrayCB = Nothing
        lcConnectCheckClientCB = Nothing
        lcConnectCheckServerCB = Nothing
    End Sub
    Friend Sub New(ByVal ID As Integer, ByVal CryptKey As String, ByVal fDataCB As DataCB, ByVal fDataArrayCB As DataArrayCB, ByVal fConnectCheckClientCB As ConnectCheckClientCB, ByVal fConnectCheckServerCB As ConnectCheckServerCB)
        '==============================================================================================
        'Конструтор класса
        '==============================================================================================
        oCrypt = New clsSimpleCrypt(CryptKey)
        lcID = ID
        lcDataCB = fDataCB
        lcDataArrayCB = fDataArrayCB
        lcConnectCheckClientCB = fConnectCheckClientCB
        lcConnectCheckServerCB = fConnectCheckServerCB
    End Sub
    Friend Sub Decoder(ByRef ReceiveBuffer() As Byte, ByVal cnReceiveByte As Integer)

        '--- Декодировка пакета c извлечением чистых данных
        Dim lpIndex As Integer          ' указатель на массив ReceiveBuffer
        Dim lnByteData() As Byte
        Dim lnString As String
        For lpIndex = 0 To cnReceiveByte - 1
            If ReceiveBuffer(lpIndex) = DLE Then             ' --- встретили DLE
                If DLE_Flag Then                                '   --- это был одиночный DLE
                    '-------------------------------------------------------------------------------------
                    '   лишний DLE - взять его как обычный байт
                    '-------------------------------------------------------------------------------------
                    Select Case State
                        Case enTeleDataState.Type
                            '--- Признак типа записи
                            TeleType = CType(ReceiveBuffer(lpIndex), eRecordType)
                            State = enTeleDataState.Command
                        Case enTeleDataState.Command
                            '--- считываем команду
                            Command = ReceiveBuffer(lpIndex)
                            State = enTeleDataState.Data
                        Case enTeleDataState.Data
                            '--- помещаем в буфер записи
                            If DataIndex <= UBound(DataByte) Then
                                DataByte(DataIndex) = ReceiveBuffer(lpIndex)
                                DataIndex += 1
                            End If
                    End Select
                    DLE_Flag = False                            '   --- сбрасываем буфер DLE
                Else                                            '   --- это был первый DLE
                    DLE_Flag = True                             '   --- ждём следующий байт
                End If
            ElseIf DLE_Flag And ReceiveBuffer(lpIndex) = STX Then    ' --- Это начало записи
                State = enTeleDataState.Type
                DataIndex = 0
                DLE_Flag = False
            ElseIf DLE_Flag And ReceiveBuffer(lpIndex) = ETX Then    ' --- Это конец записи
                '-------------------------------------------------------------------------------------
                '   Обработка принятой записи
                '-------------------------------------------------------------------------------------
                State = enTeleDataState.WaitForSTX                  ' возврат в режим ожидания нового пакета
                DLE_Flag = False                                    ' сброс флага DLE
                '   Дешифрование записи
                Select Case TeleType
                    Case eRecordType.Data_String
                        lnByteData = oCrypt.DeCrypt(DataByte, 0, DataIndex)
                        If Not IsNothing(lnByteData) Then
                            lnString = Encoding.UTF8.GetString(lnByteData)
                        Else
                            lnString = String.Empty
                        End If

                        If Not IsNothing(lcDataCB) Then lcDataCB.Invoke(lcID, Command, lnString)
                    Case eRecordType.Data_ByteArray
                        If Not IsNothing(lcDataArrayCB) Then lcDataArrayCB.Invoke(lcID, Command, oCrypt.DeCrypt(DataByte, 0, DataIndex))
                    Case eRecordType.ConnectCheck_Client
                        If Not IsNothing(lcConnectCheckClientCB) Then
                            lnByteData = oCrypt.DeCrypt(DataByte, 0, DataIndex)
                            If Not IsNothing(lnByteData) AndAlso lnByteData.Length >= 12 Then lcConnectCheckClientCB.Invoke(lcID, BitConverter.ToUInt64(lnByteData, 0), BitConverter.ToInt32(lnByteData, 8))
                        End If
                    Case eRecordType.ConnectCheck_Server
                        If Not IsNothing(lcConnectCheckServerCB) Then
                            lnByteData = oCrypt.DeCrypt(DataByte, 0, DataIndex)
                            If Not IsNothing(lnByteData) AndAlso lnByteData.Length >= 12 Then lcConnectCheckServerCB.Invoke(lcID, BitConverter.ToUInt64(lnByteData, 0), BitConverter.ToInt32(lnByteData, 8))
                        End If
                End Select
                DataIndex = 0
            Else                                            ' ни то, ни сё - просто байт данных
                Select Case State
                    Case enTeleDataState.Type
                        '--- Признак типа записи
                        TeleType = CType(ReceiveBuffer(lpIndex), eRecordType)
                        State = enTeleDataState.Command
                    Case enTeleDataState.Command
                        '--- считываем команду
                        Command = ReceiveBuffer(lpIndex)
                        State = enTeleDataState.Data
                    Case enTeleDataState.Data
                        '--- помещаем в буфер записи
                        If DataIndex <= UBound(DataByte) Then
                            DataByte(DataIndex) = ReceiveBuffer(lpIndex)
                            DataIndex += 1
                        End If
                End Select
            End If
        Next
    End Sub
    Friend Function TelConnectCheck(ByVal Type As eRecordType, ByVal CheckID As ULong, ByVal TimeStamp As Integer, ByRef OutBytes() As Byte) As Integer
        '--- оформление записи передачи - прозрачности
        Dim lpIndex As Integer
        Dim lpOutPos As Integer = 0                                     ' 0

        Dim lnCheckIdBytes() As Byte = BitConverter.GetBytes(CheckID)
        Dim lnTimeStampBytes() As Byte = BitConverter.GetBytes(TimeStamp)
        Dim lnByteData(lnCheckIdBytes.Length + lnTimeStampBytes.Length - 1) As Byte
        For lpIndex = 0 To lnCheckIdBytes.Length - 1
            lnByteData(lpIndex) = lnCheckIdBytes(lpIndex)
        Next
        For lpIndex = 0 To lnTimeStampBytes.Length - 1
            lnByteData(lnCheckIdBytes.Length + lpIndex) = lnTimeStampBytes(lpIndex)
        Next

        Dim lnCrypt() As Byte = oCrypt.EnCrypt(lnByteData)              ' шифровка данных
        OutBytes(lpOutPos) = DLE                                        ' значение заголовка записи +0      
        lpOutPos += 1                                                   ' смещаем указатель на +1        
        OutBytes(lpOutPos) = STX                                        ' значение заголовка записи +1      
        lpOutPos += 1                                                   ' смещаем указатель на +2   
        OutBytes(lpOutPos) = CByte(Type)                                ' значение типа в заголовке записи +2      
        lpOutPos += 1                                                   ' смещаем указатель на +3   
        OutBytes(lpOutPos) = 0                                          ' значение команды +3            
        lpOutPos += 1                                                   ' смещаем указатель на +4 
        ' добавление данных с прозрачностью                       
        If Not IsNothing(lnCrypt) Then
            For lpIndex = 0 To lnCrypt.Length - 1
                OutBytes(lpOutPos) = lnCrypt(lpIndex)                   ' данные с +4
                lpOutPos += 1                                           ' увеличиваем указатель
                If lnCrypt(lpIndex) = DLE Then
                    OutBytes(lpOutPos) = DLE                            ' А если встретился DLE - то значания не менять
                    lpOutPos += 1                                       ' i то DLE дублируется    
                End If
            Next
        End If

        OutBytes(lpOutPos) = DLE                                        ' завершение записи DLE/ETX
        lpOutPos += 1                        ' Сдвигаем указатель буфера
        OutBytes(lpOutPos) = ETX                                        ' признак конца записи
        lpOutPos += 1
        TelConnectCheck = lpOutPos   ' Возвращает количество байт в посылке
    End Function
    Friend Function Coder(ByVal Command As Byte, ByRef Data As String, ByRef OutBytes() As Byte) As Integer
        '--- оформление записи передачи - прозрачности
        Dim lpIndex As Integer
        Dim lpOutPos As Integer = 0

        Dim lnCrypt() As Byte = oCrypt.EnCrypt(Data)

        OutBytes(lpOutPos) = DLE
        lpOutPos += 1
        OutBytes(lpOutPos) = STX
        lpOutPos += 1
        OutBytes(lpOutPos) = eRecordType.Data_String
        lpOutPos += 1
        OutBytes(lpOutPos) = Command
        lpOutPos += 1
        If Command = DLE Then
            OutBytes(lpOutPos) = DLE
            lpOutPos += 1
        End If
        If Not IsNothing(lnCrypt) Then
            For lpIndex = 0 To lnCrypt.Length - 1
                OutBytes(lpOutPos) = lnCrypt(lpIndex)
                lpOutPos += 1
                If lnCrypt(lpIndex) = DLE Then
                    OutBytes(lpOutPos) = DLE
                    lpOutPos += 1
                End If
            Next
        End If
        OutBytes(lpOutPos) = DLE                        ' завершение записи DLE/ETX
        lpOutPos += 1                        ' Сдвигаем указатель буфера
        OutBytes(lpOutPos) = ETX
        lpOutPos += 1
        Coder = lpOutPos   ' Возвращает количество байт в посылке
    End Function
    Friend Function Coder(ByVal Command As Byte, ByRef Data() As Byte, ByRef OutBytes() As Byte) As Integer
        '--- оформление записи передачи - прозрачности
        Dim lpIndex As Integer
        Dim lpOutPos As Integer = 0

        Dim lnCrypt() As Byte = oCrypt.EnCrypt(Data)        ' шифровка данных

        OutBytes(lpOutPos) = DLE                                        ' значение заголовка записи +0      
        lpOutPos += 1                                                   ' смещаем указатель на +1        
        OutBytes(lpOutPos) = STX                                        ' значение заголовка записи +1      
        lpOutPos += 1                                                   ' смещаем указатель на +2   
        OutBytes(lpOutPos) = Byte.MinValue      ' значение типа в заголовке записи +2      
        lpOutPos += 1                                                   ' смещаем указатель на +3   
        OutBytes(lpOutPos) = Command                                ' значение команды +3            
        lpOutPos += 1                                                   ' смещаем указатель на +4
        If Command = DLE Then                                           ' если команда сама является Символом перехода на символы протокола
            OutBytes(lpOutPos) = Command                                ' то 
            lpOutPos += 1                                               ' после нее вставляется еще команда DLE
        End If
        ' добавление данных с прозрачностью                       
        If Not IsNothing(lnCrypt) Then
            For lpIndex = 0 To lnCrypt.Length - 1
                OutBytes(lpOutPos) = lnCrypt(lpIndex)                   ' данные с +4
                lpOutPos += 1                                           ' увеличиваем указатель
                If lnCrypt(lpIndex) = DLE Then
                    OutBytes(lpOutPos) = DLE                            ' А если встретился DLE - то значания не менять
                    lpOutPos += 1                                       ' i то DLE дублируется    
                End If
            Next
        End If
        OutBytes(lpOutPos) = DLE                                        ' завершение записи DLE/ETX
        lpOutPos += 1                        ' Сдвигаем указатель буфера
        OutBytes(lpOutPos) = ETX                                        ' признак конца записи
        lpOutPos += 1
        Coder = lpOutPos   ' Возвращает количество байт в посылке

    End Function
    Friend Function GetLenght(ByRef Data As String) As Integer
        '--- возвращение размера передаваемой записи
        GetLenght = Data.Length
    End Function
    Friend Sub Clear()
        DLE_Flag = False
        State = enTeleDataState.WaitForSTX
        DataIndex = 0
    End Sub
    '----------------------------------------------------------------------------------------------
End Class
