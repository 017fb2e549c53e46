Public Class clsIniFile
    Private IniFileName As String
    Private Const BUFFER_LEN As Integer = 20000

    ''' <summary>
    ''' The Ansi declarations mean strings cross as ANSI text, so characters outside the system code
    ''' page are not kept.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    Public Sub New(ByVal FileLocation As FileLocation)
        If FileLocation = FileLocation.UserEnvironment Then
            Dim Path As String = System.Reflection.Assembly.GetExecutingAssembly.Location
            ' InStrRev is 1-based and Substring is 0-based, so this keeps only the text after the
            ' last directory separator. For example, C:\Apps\Trx.Client.exe gives Trx.Client.exe.
            Path = Path.Substring(InStrRev(Path, IO.Path.DirectorySeparatorChar))
            ' Everything from the first dot on is dropped, so Trx.Client.exe becomes Trx, and the
            ' file ends up at %USERPROFILE%\.Trx\Trx.ini.
            Path = Path.Substring(0, InStr(Path, ".") - 1)
            Dim FullPath As String = Environ("USERPROFILE") + "\." + Path
            If Not System.IO.Directory.Exists(FullPath) Then
                System.IO.Directory.CreateDirectory(FullPath)
            End If

            IniFileName = FullPath + "\" + Path + ".ini"
        ElseIf FileLocation = FileLocation.ApplicationDirectory Then
            ' Replace compares case-sensitively by default, so the upper-case extension is tried
            ' first and the lower-case one otherwise. With FileLocation.None no path is set, and
            ' FileName must be assigned before any read or write.
            If InStr(Application.ExecutablePath, ".EXE") <> 0 Then
                IniFileName = Replace(Application.ExecutablePath, ".EXE", ".ini")
            Else
                IniFileName = Replace(Application.ExecutablePath, ".exe", ".ini")
            End If
        End If
    End Sub
    Public Property FileName() As String
        Get
            FileName = IniFileName
        End Get
        Set(ByVal value As String)
            IniFileName = value
        End Set
    End Property

    Public Function SetInfoString(ByVal Section As String, ByVal Key As String, ByVal Value As String) As Boolean
        ' This function will write a string value to the INI file indicated by the IniFileName
        ' This return value from SetInfoString() indicates success
        SetInfoString = CBool(WritePrivateProfileString(Section, Key, Value, IniFileName))
    End Function

    Public Function GetInfoString(ByVal Section As String, ByVal Key As String, ByRef Value As String) As Boolean
        ' This function will read a string value from the specified INI file.  We will first
        ' check that the section and key exist.
        ' The return value from the function indicates weather or not the Section/Key
        ' name was found). If not, Value is set to an empty string

        ' We will read into this temporary buffer
        Dim tmp As String = Space$(BUFFER_LEN)
        Dim retval As Long
        Dim Exists As Boolean
        Dim SectionList As String
        Dim ArrSections() As String
        Dim ArrIndex As Integer
        Dim KeyValue As String

        Exists = False
        ' First get all of the keys within the section.  These will be used as our
        ' check for existance...
        retval = GetPrivateProfileString(Section.ToString, vbNullString, vbNullString, tmp, BUFFER_LEN, IniFileName)
        If retval <> 0 Then
            ArrSections = Split(tmp, vbNullChar)
            ' See if we have the requested key in this section
            ' If no, return an empty string
            For ArrIndex = LBound(ArrSections) To UBound(ArrSections)
                If Key = ArrSections(ArrIndex) Then
                    Exists = True
                    Exit For
                End If
            Next
            ' If yes, set this sections value into the return value
            KeyValue = vbNullString
            ' A key that exists with an empty value also returns 0 here, so the function returns
            ' True while Value is empty.
            retval = GetPrivateProfileString(Section.ToString, Key, KeyValue, tmp, BUFFER_LEN, IniFileName)
            If retval <> 0 Then
                Value = C2VBString(tmp)
            Else
                Value = ""
            End If
        Else
            Value = ""
        End If

        GetInfoString = CBool(Exists)
    End Function

    Public Function RemoveInfoString(ByVal Section As String, ByVal Key As String) As Boolean
        ' This function will delete a single key from a section
        Dim temp As String
        temp = vbNullString
        ' A null value tells the API to delete the key rather than write it.
        RemoveInfoString = CBool(WritePrivateProfileString(Section, Key, temp, IniFileName))
    End Function

    Public Function RemoveSection(ByVal Section As String) As Boolean
        ' This function will remove the specified section from your INI file
        Dim temp As String
        temp = vbNullString
        ' A null key deletes the whole section with all its keys.
        RemoveSection = CBool(WritePrivateProfileString(Section, temp, temp, IniFileName))
    End Function

    Public Sub RemoveFile()
        ' This will delete the entire INI file specified
        System.IO.File.Delete(IniFileName)
    End Sub

    Public Function GetInfoSectionArray(ByRef Value() As String) As Boolean
        ' This function will read the section values for all of the sections within
        ' an INI file.  The function returns TRUE on success, and FALSE on error.

        Dim tmp As String
        Dim KeyPos As Integer
        Dim EndOfKey As Integer
        Dim SectionIndex As Integer
        Dim KeyName As String

        tmp = Space$(BUFFER_LEN)
        ' A null section returns all section names instead of keys.
        If GetPrivateProfileString(vbNullString, vbNullString, "", tmp, BUFFER_LEN, IniFileName) <> 0 Then
            KeyPos = 1
            Do
                EndOfKey = InStr(KeyPos, tmp, vbNullChar)
                ' The list ends with a double null, so an empty entry stops the loop. For example,
                ' "a", null, "bb", null, null gives "a" and "bb". When nothing is found, Value is
                ' left unchanged.
                If KeyPos >= EndOfKey Then Exit Do
                ReDim Preserve Value(SectionIndex)
                KeyName = Mid(tmp, KeyPos, EndOfKey - KeyPos)
                Value(SectionIndex) = KeyName
                SectionIndex = SectionIndex + 1
                KeyPos = EndOfKey + 1
            Loop
            GetInfoSectionArray = True
        Else
            GetInfoSectionArray = False
        End If
    End Function

    Public Function GetInfoStringArray(ByVal Section As String, ByRef Value() As String) As Boolean

        Dim tmp As String
        Dim KeyPos As Integer
        Dim EndOfKey As Integer
        Dim KeyIndex As Integer
        Dim KeyName As String

        tmp = Space$(BUFFER_LEN)
        If GetPrivateProfileString(Section, vbNullString, "", tmp, BUFFER_LEN, IniFileName) <> 0 Then
            KeyPos = 1
            Do
                EndOfKey = InStr(KeyPos, tmp, vbNullChar)
                If KeyPos >= EndOfKey Then Exit Do
                ReDim Preserve Value(KeyIndex)
                KeyName = Mid(tmp, KeyPos, EndOfKey - KeyPos)
                Value(KeyIndex) = KeyName
                KeyIndex = KeyIndex + 1
                KeyPos = EndOfKey + 1
            Loop
            GetInfoStringArray = True
        Else
            GetInfoStringArray = False
        End If
    End Function

    Private Function C2VBString(ByVal cString As String) As String
        Dim EOS As Integer
        ' The API ends the value with a null, and the rest of the buffer is padding spaces that
        ' must be cut off.
        EOS = InStr(cString, vbNullChar)
        If EOS = 0 Then
            C2VBString = ""
        Else
            C2VBString = Left$(cString, EOS - 1)
        End If
    End Function

    Public Enum FileLocation
        None = 0
        ApplicationDirectory = 1
        UserEnvironment = 2
    End Enum

End Class
