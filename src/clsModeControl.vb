''' <summary>
''' Holds whether mode selection uses radio or toggle buttons. It loads the choice from the ini file
''' at construction and writes it back on every change, raising evChange.
''' </summary>
Friend Class clsModeControl

    Friend Enum eModeControl As Integer
        RadioButton = 0
        ToggleButton
    End Enum

    Private lcModeControl As eModeControl
    Private oIniFile As clsIniFile
    Friend Event evChange(ByVal ModeControl As eModeControl)

    Friend Sub New(ByVal IniFile As clsIniFile)
        Dim StrTemp As String = String.Empty
        oIniFile = IniFile
        'Read out the ModeControl from IniFile
        oIniFile.GetInfoString("Application", "ModeControl", StrTemp)
        ' Missing or unknown text falls back to RadioButton. Because the field already starts as
        ' RadioButton, only a stored ToggleButton passes the setter's change test, which writes
        ' the ini entry and raises evChange during construction.
        If (StrTemp = eModeControl.RadioButton.ToString) Then
            ModeControl = eModeControl.RadioButton
        ElseIf (StrTemp = eModeControl.ToggleButton.ToString) Then
            ModeControl = eModeControl.ToggleButton
        Else
            ModeControl = eModeControl.RadioButton
        End If
    End Sub

    Friend Property ModeControl() As eModeControl
        Get
            Return lcModeControl
        End Get

        Set(ByVal Value As eModeControl)
            If Value = lcModeControl Then Exit Property
            lcModeControl = Value
            'Write the actual ModeControl to IniFile
            oIniFile.SetInfoString("Application", "ModeControl", ModeControl.ToString)
            RaiseEvent evChange(ModeControl)
        End Set
    End Property

End Class
