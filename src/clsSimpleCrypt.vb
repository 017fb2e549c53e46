Imports System.Text
''' <summary>
''' Turns text or byte arrays into a keyed XOR form and back, with two printable encodings of the
''' result. Each byte is XORed with a byte from the UTF-8 bytes of the key, picked by its index and
''' the data length, and with the low byte of that index plus the last index. XOR undoes itself, so
''' the DeCrypt overloads run the same formula. EnCrypt2String pairs with DeCrypt/DeCrypt2String
''' through three-digit decimal text, and EnCrypt2HexString pairs with DeCryptHexString through
''' dashed hex. Without a key the bytes pass through unchanged.
''' </summary>
Friend Class clsSimpleCrypt
    '=======================================================================================================
    '   Класс обеспечивает простое шифрование бинарных данных,
    '   шифрование строки (текста) и его расшифровку
    '=======================================================================================================
    Private ReadOnly CryptKey() As Byte                                 ' ключ крипто для стандартного шифра 
    '========================================================================================================
    'деклараиця методов
    '========================================================================================================
    Friend Sub New(ByVal Key As String)
        '==============================================================================================
        'Конструтор класса
        '==============================================================================================
        CryptKey = Nothing
        ' VB string comparison treats Nothing as equal to an empty string, so both leave CryptKey
        ' as Nothing and every method then copies the data unchanged.
        If Not Key = String.Empty Then
            CryptKey = Encoding.UTF8.GetBytes(Key)
        End If
    End Sub
    ''' <summary>
    ''' Len gives 0 for both Nothing and empty text, so both return Nothing; otherwise the UTF-8
    ''' bytes of Data are scrambled and returned.
    ''' </summary>
    Friend Function EnCrypt(ByRef Data As String) As Byte()
        '==========================================================================================
        'оформление данных в виде бинарного массива и ШИФРОВАНИЕ
        '==========================================================================================
        If Len(Data) = 0 Then Return Nothing
        Dim lpIndex As Integer
        Dim lnCryptKey As Byte
        Dim lnData() As Byte = Encoding.UTF8.GetBytes(Data)

        If Not IsNothing(CryptKey) Then
            For lpIndex = LBound(lnData) To UBound(lnData)
                ' For 3 data bytes (last index 2) and a 5-byte key (last index 4): index 0 uses
                ' key byte 2 and mask 2, index 1 uses key byte 3 and mask 3, and index 2 uses key
                ' byte 0 (4 Mod 4) and mask 4. Because the offset includes the last index, the
                ' same bytes give different output at different lengths.
                lnCryptKey = CryptKey((lpIndex + UBound(lnData)) Mod UBound(CryptKey))    ' считываем значение из ключа со смещением
                ' And binds after the addition, so the mask is (index + last index) mod 256 and
                ' CByte always gets a value from 0 to 255.
                lnData(lpIndex) = lnData(lpIndex) Xor lnCryptKey Xor CByte(lpIndex + UBound(lnData) And 255)
            Next
        End If
        EnCrypt = lnData
    End Function
    ''' <summary>
    ''' Same scrambling for raw bytes; the input is cloned first so the caller's array stays
    ''' unchanged, and an empty array comes back as a new empty array.
    ''' </summary>
    Friend Function EnCrypt(ByRef Data() As Byte) As Byte()
        '==========================================================================================
        'оформление данных в виде бинарного массива и ШИФРОВАНИЕ
        '==========================================================================================
        If IsNothing(Data) Then Return Nothing
        Dim lpIndex As Integer
        Dim lnCryptKey As Byte
        Dim lnData() As Byte = CType(Data.Clone(), Byte())
        If Not IsNothing(CryptKey) Then
            For lpIndex = LBound(lnData) To UBound(lnData)
                lnCryptKey = CryptKey((lpIndex + UBound(lnData)) Mod UBound(CryptKey))    ' считываем значение из ключа со смещением
                lnData(lpIndex) = lnData(lpIndex) Xor lnCryptKey Xor CByte(lpIndex + UBound(lnData) And 255)
            Next
        End If
        EnCrypt = lnData
    End Function
    ''' <summary>
    ''' Each byte becomes exactly three decimal digits, so the text is three times the byte count,
    ''' and DeCrypt(String) depends on this fixed width; bytes 7 and 200 give "007200".
    ''' </summary>
    Friend Function EnCrypt2String(ByRef Data As String) As String
        '==========================================================================================
        'Формирование данных как строка
        '==========================================================================================
        If Data.Length <= 0 Then Return String.Empty

        Dim lnCrypt() As Byte = EnCrypt(Data)
        Dim lpIndex As Integer
        EnCrypt2String = String.Empty
        For lpIndex = LBound(lnCrypt) To UBound(lnCrypt)
            EnCrypt2String += Format(lnCrypt(lpIndex), "000")   ' собираем зашифрованную строку
        Next
    End Function
    ''' <summary>
    ''' Each byte becomes two uppercase hex digits, with a dash before every even index except the
    ''' first, so bytes 0A, FF, 01 give "0AFF-01"; DeCryptHexString strips the dashes before
    ''' parsing.
    ''' </summary>
    Friend Function EnCrypt2HexString(ByRef Data As String) As String
        '==========================================================================================
        'Формирование данных как строка
        '==========================================================================================
        If Data.Length <= 0 Then Return String.Empty

        Dim lnCrypt() As Byte = EnCrypt(Data)
        Dim lpIndex As Integer
        EnCrypt2HexString = String.Empty
        For lpIndex = LBound(lnCrypt) To UBound(lnCrypt)
            If lpIndex > 0 And (lpIndex And 1) = 0 Then
                EnCrypt2HexString += "-"
            End If
            EnCrypt2HexString += lnCrypt(lpIndex).ToString("X2")
        Next
    End Function
    Friend Function DeCryptHexString(ByRef Data As String) As String
        Dim lpIndex As Integer, lnAsc As Integer
        Dim lnData As String = Replace$(Data, "-", "")
        If Data.Length <= 0 Then Return String.Empty
        For lpIndex = 0 To lnData.Length - 1
            lnAsc = Asc(CChar(UCase$(lnData.Substring(lpIndex, 1))))
            If lnAsc >= Asc("0") AndAlso lnAsc <= Asc("9") Then Continue For
            If lnAsc >= Asc("A") AndAlso lnAsc <= Asc("F") Then Continue For
            ' Any character outside 0-9 and A-F (case-insensitive through UCase$) makes the whole
            ' result an empty string.
            DeCryptHexString = String.Empty : Exit Function
        Next
        ' Integer division drops a trailing odd digit, so "ABC" yields one byte from "AB".
        Dim lnByteData(lnData.Length \ 2 - 1) As Byte
        For lpIndex = LBound(lnByteData) To UBound(lnByteData)
            lnByteData(lpIndex) = Byte.Parse(lnData.Substring(lpIndex * 2, 2), Globalization.NumberStyles.HexNumber)
        Next
        If Not IsNothing(lnByteData) Then
            ' Decrypting over the full array length gives the same key positions and masks as
            ' EnCrypt, and UTF-8 then turns the bytes back into text.
            DeCryptHexString = Encoding.UTF8.GetString(DeCrypt(lnByteData))    ' восстанавливаем строку - раскодированный набор данных
        Else
            DeCryptHexString = String.Empty
        End If
    End Function
    Friend Function DeCrypt(ByRef Data As String) As Byte()
        '=====================================================================================================
        'декодирования данных содержащихся в строке
        '=====================================================================================================
        If Len(Data) >= 3 Then
            ' The division is floating-point and the bound is converted back to an integer, so 9
            ' characters give last index 2 and three bytes, which Mid$ takes from characters 1-3,
            ' 4-6 and 7-9.
            Dim lnData(Data.Length / 3 - 1) As Byte
            For lpIndex As Integer = LBound(lnData) To UBound(lnData)
                lnData(lpIndex) = CByte(Mid$(Data, lpIndex * 3 + 1, 3))
            Next
            DeCrypt = DeCrypt(lnData)
        Else
            DeCrypt = Nothing
        End If
    End Function
    Friend Function DeCrypt(ByRef Data() As Byte) As Byte()
        '=====================================================================================================
        'декодирование массива Data
        '=====================================================================================================
        If Not IsNothing(Data) Then
            ' The element count is passed as Length, which makes lnMax equal the array's last
            ' index, the value EnCrypt used.
            DeCrypt = DeCrypt(Data, LBound(Data), UBound(Data) + 1)
        Else
            DeCrypt = Nothing
        End If
    End Function
    ''' <summary>
    ''' Returns a new array of Length bytes and leaves Data unchanged; zero or negative Length gives
    ''' Nothing. Key position and mask come from Length rather than Start, so the output matches
    ''' EnCrypt only when Length equals the encrypted length, and elements below Start stay zero.
    ''' </summary>
    Friend Function DeCrypt(ByRef Data() As Byte, ByVal Start As Integer, ByVal Length As Integer) As Byte()
        '=====================================================================================================
        'декодирование массива Data
        '=====================================================================================================
        If Length <= 0 Then Return Nothing
        Dim lpIndex As Integer
        Dim lnCryptKey As Byte
        Dim lnMax As Integer = Length - 1
        Dim lnData(lnMax) As Byte

        If Not IsNothing(CryptKey) Then
            For lpIndex = Start To lnMax
                lnCryptKey = CryptKey((lpIndex + lnMax) Mod UBound(CryptKey))   ' считываем значение из ключа со смещением
                ' Applying the same XOR again with the same index and last index restores the
                ' original byte.
                lnData(lpIndex) = Data(lpIndex) Xor lnCryptKey Xor CByte(lpIndex + lnMax And 255)
            Next
            DeCrypt = lnData
        Else
            For lpIndex = Start To lnMax
                lnData(lpIndex) = Data(lpIndex)
            Next
            DeCrypt = lnData
        End If
    End Function
    Friend Function DeCrypt2String(ByRef Data As String) As String
        '=====================================================================================================
        'декодирование и интерпретация как cртроки
        '=====================================================================================================
        Dim lnData() As Byte = DeCrypt(Data)
        ' Nothing from DeCrypt (input shorter than three characters) becomes an empty string
        ' instead of reaching GetString.
        If Not IsNothing(lnData) Then
            DeCrypt2String = Encoding.UTF8.GetString(lnData)
        Else
            DeCrypt2String = String.Empty
        End If
    End Function
End Class
