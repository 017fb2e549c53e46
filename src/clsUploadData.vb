''' <summary>
''' Gathers a received file in one shared buffer, then checks it and saves it. The expected order is
''' FileBufferInit to set the version and size the buffer, then FileBufferAddData for each chunk,
''' which copies it at the cursor and moves the cursor on, then FileBufferCheckAndWriteFile once all
''' data is in. All state is Shared, so the class holds one transfer at a time. The two events
''' report the new buffer size and each cursor move.
''' </summary>
Friend Class clsUploadData
    '=======================================================================================================
    '   Класс обеспечивают временное хранение данных при приеме файла с сервера и дальнейшая его передача
    '   в другой поток для сохранения на диск
    '========================================================================================================
    Friend Enum enFileState
        OK
        NoData
        ChecksumError
        FileWritewError
    End Enum
    Private Shared FileBuffer() As Byte = Nothing
    Private Shared lcFileVersion As UInt32                       ' Версия файла
    Friend Shared Property FileVersion() As UInt32              ' считываем версию файла
        Get
            Return lcFileVersion
        End Get
        Set(ByVal value As UInt32)
            lcFileVersion = value
        End Set
    End Property
    Private Shared lcFileCursor As Integer                        'курсор буфера данных
    Friend Shared ReadOnly Property FileCursor() As Integer        ' считываем позицию курсора
        Get
            Return lcFileCursor
        End Get
    End Property
    ''' <summary>
    ''' Raises evFileCursorChanged only when the value changes, so resetting an already-zero cursor
    ''' or adding an empty chunk raises nothing.
    ''' </summary>
    Private Shared WriteOnly Property wFileCursor() As Integer
        Set(ByVal Cursor As Integer)
            If lcFileCursor <> Cursor Then
                lcFileCursor = Cursor
                RaiseEvent evFileCursorChanged(FileCursor)
            End If
        End Set
    End Property
    Friend Shared ReadOnly Property FileBufferLength() As Integer  ' размер буфера
        Get
            If Not IsNothing(FileBuffer) Then
                Return FileBuffer.Length
            Else
                Return 0
            End If
        End Get
    End Property
    Friend Shared Event evFileBufferlengthChanged(ByVal Length As Integer)
    Friend Shared Event evFileCursorChanged(ByVal Cursor As Integer)
    ''' <summary>
    ''' A version of 0 is refused and leaves the old buffer untouched; any other version replaces
    ''' the buffer with Length zeroed bytes (Length 0 gives an empty array) and resets the cursor.
    ''' </summary>
    Friend Shared Function FileBufferInit(ByVal Version As UInt32, ByVal Length As Integer) As Boolean
        '-------------------------------------------------------------------------------------------
        ' Инициализация буфера и выделение памяти на обновляемый файл
        '-------------------------------------------------------------------------------------------
        If Version > 0 Then
            FileVersion = Version
            ReDim FileBuffer(Length - 1)
            RaiseEvent evFileBufferlengthChanged(FileBuffer.Length)
            wFileCursor = 0
            Return True
        Else
            Return False
        End If
    End Function

    Friend Shared Function FileBufferAddData(ByRef Data() As Byte) As Boolean
        '-------------------------------------------------------------------------------------------
        ' Размещение блока данных в буфере
        '-------------------------------------------------------------------------------------------
        If Not IsNothing(FileBuffer) AndAlso FileCursor + Data.Length <= FileBuffer.Length Then
            Array.Copy(Data, 0, FileBuffer, FileCursor, Data.Length)
            wFileCursor = FileCursor + Data.Length
            Return True
        Else
            Return False
        End If
    End Function
    Friend Shared Function FileBufferCheckAndWriteFile(ByVal Filename As String) As enFileState
        '-------------------------------------------------------------------------------------------
        ' проверяем контрольную сумму и в случае удачи записываем на диск файл
        ' последние 4 байта являются контрольной суммой и не пишутся в файл
        '-------------------------------------------------------------------------------------------
        If Not IsNothing(FileBuffer) Then
            Dim CRC32 As New clsCRC32(modDefinitions.CRC_Polynom)
            ' The last 4 bytes hold the expected checksum, read by BitConverter in machine byte
            ' order. For a 1004-byte buffer the checksum covers bytes 0-999 and is compared with
            ' bytes 1000-1003.
            If CRC32.CalculateChecksum(FileBuffer, 0, FileBuffer.Length - 4) <> BitConverter.ToUInt32(FileBuffer, FileBuffer.Length - 4) Then
                FileBufferCheckAndWriteFile = enFileState.ChecksumError
            Else
                Try
                    ' FileMode.Create overwrites an existing file, only the data without the 4
                    ' checksum bytes is written, and any exception while opening or writing
                    ' becomes FileWritewError.
                    Using fStream As New IO.FileStream(Filename, IO.FileMode.Create, IO.FileAccess.Write)
                        fStream.Write(FileBuffer, 0, FileBuffer.Length - 4)
                    End Using
                    FileBufferCheckAndWriteFile = enFileState.OK
                Catch ex As Exception
                    FileBufferCheckAndWriteFile = enFileState.FileWritewError
                End Try
            End If
        Else
            FileBufferCheckAndWriteFile = enFileState.NoData
        End If
        ' FileVersion is cleared after every outcome, while the buffer and cursor keep their
        ' values until the next FileBufferInit.
        FileVersion = 0
    End Function
End Class
