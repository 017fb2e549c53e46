''' <summary>
''' Splits a delimited string once, at construction, and returns its parts by index as String,
''' Integer, ULong or Boolean. Each getter first checks the index with IsExist, and for a missing
''' part it returns an empty string, 0 or False instead of failing.
''' </summary>
Friend Class clsStringSplit
    '==========================================================================================================
    'Деклараиця переменных
    '==========================================================================================================
    Private ReadOnly DataArray() As String = Nothing ' данные
    '==========================================================================================================
    'Деклараиця чтение/запись
    '==========================================================================================================
    Friend ReadOnly Property LowerIndex() As Integer
        Get
            If Not IsNothing(DataArray) Then
                Return LBound(DataArray)
            Else
                Return 0
            End If
        End Get
    End Property
    Friend ReadOnly Property UpperIndex() As Integer
        Get
            If Not IsNothing(DataArray) Then
                Return UBound(DataArray)
            Else
                Return 0
            End If
        End Get
    End Property
    Friend ReadOnly Property Count() As Integer
        Get
            If IsNothing(DataArray) Then
                Return 0
            Else
                ' For "a;b;c" split on ";" the indices run 0 to 2, so Count is 3; empty input
                ' still counts 1, because Split returns a one-element array for a zero-length
                ' string.
                Return UpperIndex - LowerIndex + 1
            End If
        End Get
    End Property
    '==========================================================================================================
    'деклараиця методов
    '==========================================================================================================
    Friend Sub New(ByVal Data As String, ByVal Delimiter As Char)
        '======================================================================================================
        'Конструтор класса
        '======================================================================================================
        DataArray = Split(Data, Delimiter)  ' разделяем строку    
    End Sub
    ''' <summary>
    ''' True only when Index lies inside the array bounds; negative or too-large indices give False,
    ''' which the getters turn into default values.
    ''' </summary>
    Friend Function IsExist(ByVal Index As Integer) As Boolean
        '======================================================================================================
        'проверка наличия элемента в списке
        '======================================================================================================
        If Not IsNothing(DataArray) Then
            Return (Index >= LBound(DataArray) And Index <= UBound(DataArray))
        Else
            Return False
        End If
    End Function
    Friend Function GetStr(ByVal Index As Integer) As String
        '======================================================================================================
        'возвращает значение как строку
        '======================================================================================================
        If IsExist(Index) Then
            Return DataArray(Index)
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' Text that fails IsNumeric gives 0, the same as a missing part, so a stored "0" and
    ''' non-numeric text look alike to the caller.
    ''' </summary>
    Friend Function GetInt(ByVal Index As Integer) As Integer
        '======================================================================================================
        'возвращает значение как Интегер
        '======================================================================================================
        If IsExist(Index) Then
            If IsNumeric(DataArray(Index)) Then
                ' CInt rounds a fraction to the nearest even integer ("2.5" gives 2) and raises
                ' OverflowException for numbers outside the Integer range, which is not caught
                ' here.
                Return CInt(DataArray(Index))
            End If
        End If
        Return 0
    End Function
    Friend Function GetULong(ByVal Index As Integer) As ULong
        '======================================================================================================
        'возвращает значение как Long
        '======================================================================================================
        If IsExist(Index) Then
            If IsNumeric(DataArray(Index)) Then
                ' CULng raises OverflowException for negative or too-large numbers, and that
                ' exception passes to the caller.
                Return CULng(DataArray(Index))
            End If
        End If
        Return 0
    End Function
    Friend Function GetBool(ByVal Index As Integer) As Boolean
        '======================================================================================================
        'возвращает значение как Boolean
        '======================================================================================================
        If IsExist(Index) Then
            Try
                ' CBool accepts "True" or "False" in any case, and numeric text where any nonzero
                ' value gives True; other text raises InvalidCastException, which becomes False.
                Return CBool(DataArray(Index))
            Catch ex As InvalidCastException
                Return False
            End Try
        Else
            Return False
        End If
    End Function
End Class
