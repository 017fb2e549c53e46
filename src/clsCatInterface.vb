' Keeps a cache of device settings in private fields and reports each change as an event. Writers
' set a property. Its setter stores the value and raises the matching event only when the value
' differs, and listeners react to those events. TriggerEvents re-raises most cached values at once
' so new listeners can sync. Scope values split into read-only views and write-only "_Internal"
' setters, and some members only raise request events without storing anything. SetPowerScale
' parses a scale table from text, and WaveScopeDataAccept unpacks a raw byte frame into a waveform
' structure, using BitConverter.ToUInt32 from the imported namespace.
Imports System.BitConverter

Friend Class clsCatInterface


#Region " *** Fields and Properties *** "

	'Control Interface
	Friend Event evTrxInfo(ByVal Data As strucTrxInfo)
	''' <summary>
	''' Each value event carries the new value. The property setters below raise it only on a real
	''' change, while TriggerEvents raises it unconditionally.
	''' </summary>
	Friend Event evStartPhase(ByVal Data As Boolean)
	Friend Event evConnect(ByVal Data As Boolean)
	Friend Event evFrequenzA(ByVal Data As UInt32)
	''' <summary>
	''' Separate from evFrequenzA: this is raised by FrequenzA_ChangeRequest and carries a requested
	''' frequency, never the stored one.
	''' </summary>
	Friend Event evFrequenzA_ChangeRequest(ByVal Data As UInt32)
	Friend Event evFrequenzB(ByVal Data As UInt32)
	Friend Event evMode(ByVal Data As eMode)
	Friend Event evSMeter(ByVal Data As Byte)
	Friend Event evOVF(ByVal Data As Boolean)
	Friend Event evAntSelect(ByVal AntSelect As Byte)
	Friend Event evRotorNumber(ByVal RotorNumber As Int32)
	Friend Event evRotorVisible(ByVal RotorVisible As Boolean)
	Friend Event evRotorRemote(ByVal Data As Boolean)
	Friend Event evRotorDisplayEnable(ByVal Data As Boolean)
	Friend Event evRotorMotionActive(ByVal Data As Boolean)
	Friend Event evRotorValue(ByVal Data As UShort)
	Friend Event evPower(ByVal Data As Byte)
	Friend Event evATT(ByVal Data As Byte)
	Friend Event evIPO(ByVal Data As Byte)
	Friend Event evGainRF(ByVal Data As Byte)
	Friend Event evSquelch(ByVal Data As Byte)
	Friend Event evNoiseBlankerLevel(ByVal Data As Byte)
	Friend Event evNoiseBlanker(ByVal Data As Boolean)
	Friend Event evNoiseReductionLevel(ByVal Data As Byte)
	Friend Event evNoiseReduction(ByVal Data As Boolean)
	Friend Event evWithDSP(ByVal Data As UShort)
	Friend Event evSplit(ByVal Data As Boolean)
	Friend Event evNotchDigital(ByVal Data As Boolean)
	Friend Event evNotchZF(ByVal Data As Boolean)
	Friend Event evNotchLevel(ByVal Data As UShort)
	Friend Event evTuner(ByVal Data As Byte)
	Friend Event evHiSWR(ByVal Data As Boolean)
	Friend Event evSWR(ByVal Data As Byte)
	Friend Event evRoofingFilter(ByVal Data As Byte)
	Friend Event evClarifier(ByVal Data As Boolean)
	Friend Event evClarOffset(ByVal Data As Int16)
	Friend Event evTrxState(ByVal Data As Byte)
	Friend Event evNarrow(ByVal Data As Boolean)
	Friend Event evEnablePTT(ByVal Data As Boolean)
	Friend Event evPowerScaleIndex(ByVal Data As Integer)
	Friend Event evCTCSS(ByVal Data As UShort)

	'Scope Interface
	Friend Event evScopeType(ByVal Data As eScopeType)
	''' <summary>
	''' These scope events carry no data. ScopeTypeChanged, ScopeHoldChange, ScopeEdgeChange and
	''' ScopeSpanChange raise them without touching any field.
	''' </summary>
	Friend Event evScopeTypeChange()
	Friend Event evScopeHoldChange()
	''' <summary>
	''' Raised by ScopeHold_Internal when the stored hold flag actually changes, unlike
	''' evScopeHoldChange, which only signals a request.
	''' </summary>
	Friend Event evScopeHoldNewValue()
	Friend Event evScopeEdge(ByVal Data As Byte)
	Friend Event evScopeEdgeChange()
	Friend Event evScopeSpanChange()
	Friend Event evScopeCenterFreqMode(ByVal Data As eCenterFreqMode)
	''' <summary>
	''' evScopeRefLevel carries a requested level from the ScopeRefLevel setter, and nothing is
	''' stored. evScopeNewRefLevel reports a stored change from ScopeRefLevel_Internal.
	''' </summary>
	Friend Event evScopeRefLevel(ByVal Data As Int16)
	Friend Event evScopeNewRefLevel(ByVal Data As Int16)

	''' <summary>
	''' Passed ByRef, so a handler receives the structure that WaveScopeDataAccept just built, not a
	''' copy.
	''' </summary>
	Friend Event evWaveFormData(ByRef Data As strucWaveformData)

	''' <summary>
	''' Raised only through DataClock, as a plain tick with no payload.
	''' </summary>
	Friend Event evDataClock()

	''' <summary>
	''' The TrxInfo setter replaces the whole structure at once and always raises evTrxInfo.
	''' </summary>
	Friend Structure strucTrxInfo
		Dim Valid As Boolean
		Dim FactoryName As String
		Dim DeviceName As String
		Dim Properties As eTrxProperties
		Dim FreqKeys As String
		Dim IPO_Values As String
	End Structure
	Private lcTrxInfo As strucTrxInfo

	Private lcStartPhase As Boolean
	Private lcConnect As Boolean
	Private lcFrequenzA As UInt32
	Private lcFrequenzB As UInt32
	Private lcMode As eMode
	Private lcSMeter As Byte
	Private lcAntSelect As Byte
	Private lcATT As Byte
	Private lcIPO As Byte
	Private lcGainRF As Byte
	Private lcSquelch As Byte
	Private lcNoiseBlankerLevel As Byte
	Private lcNoiseBlanker As Boolean
	Private lcNoiseReductionLevel As Byte
	Private lcNoiseReduction As Boolean
	Private lcWithDSP As UInt16
	Private lcSplit As Boolean
	Private lcNotchDigital As Boolean
	Private lcNotchZF As Boolean
	Private lcOVF As Boolean
	Private lcNotchLevel As UInt16
	Private lcTuner As Byte
	Private lcRotorNumber As Int32
	''' <summary>
	''' One entry per rotor slot, stored and read by value through SetRotorInfo and GetRotorInfo.
	''' </summary>
	Friend Structure strucRotorInfo
		Dim Enable As Boolean
		Dim Type As eRotorType
		Dim WP As Byte
		Dim Name As String
	End Structure
	''' <summary>
	''' Declared with upper bound 5, so valid rotor indexes are 0 through 5, six slots. Both
	''' accessors check these bounds.
	''' </summary>
	Private lcRotorInfo(5) As strucRotorInfo
	Private lcRotorVisible As Boolean
	Private lcRotorRemote As Boolean
	Private lcRotorDisplayEnable As Boolean
	Private lcRotorMotionActive As Boolean
	Private lcRotorMoveEnableIfTransmit As Boolean
	Private lcRotorValue As UInt16
	Private lcHiSWR As Boolean
	Private lcSWR As Byte
	Private lcPower As Byte
	Private lcRoofingFilter As Byte
	Private lcClarifier As Boolean
	Private lcClarOffset As Int16
	Private lcTrxState As Byte
    Private lcNarrow As Boolean
    Private lcEnablePTT As Boolean
	Private lcCTCSS As UShort
	Private lcScopeType As eScopeType
	Private lcScopeHold As Boolean
	Private lcScopeCenterFreqMode As eCenterFreqMode
    Private lcScopeRefLevel As Int16
	Private lcScopeEdge As Byte
	Private lcPowerScaleIndex As Int32
	''' <summary>
	''' One power scale range plus its display format string, filled from text by SetPowerScale.
	''' </summary>
	Friend Structure strucPowerScale
		Dim Minimum As Single
		Dim Maximum As Single
		Dim FormatInfo As String
	End Structure
	''' <summary>
	''' Stays Nothing until SetPowerScale receives non-empty text. The readers below then fall back
	''' to 0..100 and "##0".
	''' </summary>
	Private PowerScaleInfo() As strucPowerScale
	Private lcAntSwitchInternal As Boolean

	''' <summary>
	''' Plain storage: it raises no event and TriggerEvents does not replay it.
	''' </summary>
	Friend Property AntSwitchInternal() As Boolean
		Get
			Return lcAntSwitchInternal
		End Get
		Set(ByVal value As Boolean)
			lcAntSwitchInternal = value
		End Set
	End Property

	Friend Property PowerScaleIndex() As Int32
		Get
			Return lcPowerScaleIndex
		End Get
        Set(value As Int32)
            ' The event fires only when the index really changes, so setting the same index
            ' repeatedly stays silent.
            If value <> lcPowerScaleIndex Then
                lcPowerScaleIndex = value
                RaiseEvent evPowerScaleIndex(lcPowerScaleIndex)
            End If
        End Set
	End Property

	Friend Property [StartPhase]() As Boolean
		Get
			Return lcStartPhase
		End Get
        Set(value As Boolean)
            ' Compares through the getter, which returns lcStartPhase, so this behaves like the
            ' direct field comparison used elsewhere.
            If value <> [StartPhase] Then
                lcStartPhase = value
                RaiseEvent evStartPhase([StartPhase])
            End If
        End Set
	End Property

	''' <summary>
	''' Parses scales separated by "|", each holding "minimum,maximum,format". For example,
	''' "0,10,#0.0|0,100,##0" yields two entries, with index 0 ranging 0..10 and index 1 ranging
	''' 0..100. Because "," separates fields, numbers must use "." as the decimal mark.
	''' </summary>
	Friend Sub SetPowerScale(ByVal Data As String)
		Dim StrSplt As clsStringSplit

		StrSplt = New clsStringSplit(Data, "|"c)
		' With no entries the table is cleared rather than left at the old size, so the readers
		' return their defaults.
		If StrSplt.Count = 0 Then
			PowerScaleInfo = Nothing
			Exit Sub
		End If

		' The array is resized to hold exactly one entry per "|" section, dropping any earlier
		' table.
		ReDim PowerScaleInfo(0 To StrSplt.Count - 1)
		' The "." in the text is swapped for the current culture's separator before CSng. In a
		' culture using ",", "2.5" becomes "2,5" and still parses as 2.5.
		Dim DecimalSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        For l As Integer = StrSplt.LowerIndex To StrSplt.UpperIndex
            Dim StrScale As New clsStringSplit(StrSplt.GetStr(l), ","c)

            ' Each entry is written at the same index the loop reads from the split, so table
            ' order follows the order in the text.
            With PowerScaleInfo(l)
                .Minimum = CSng(Replace(StrScale.GetStr(0), ".", DecimalSeparator))
                .Maximum = CSng(Replace(StrScale.GetStr(1), ".", DecimalSeparator))
                .FormatInfo = StrScale.GetStr(2)
            End With
		Next
	End Sub

	''' <summary>
	''' Returns the Maximum of the entry chosen by PowerScaleIndex, or 100 when there is no table or
	''' the index is out of range. For example, with two entries and index 2 it returns 100.
	''' </summary>
	Friend ReadOnly Property PowerScaleMaximum() As Single
		Get
			If IsNothing(PowerScaleInfo) = False Then
				' The non-short-circuit And is harmless here because the outer check has already
				' ensured the array exists.
				If PowerScaleIndex >= LBound(PowerScaleInfo) And PowerScaleIndex <= UBound(PowerScaleInfo) Then
					Return PowerScaleInfo(PowerScaleIndex).Maximum
				Else
					Return 100
				End If
			Else
				Return 100
			End If
		End Get
	End Property

	''' <summary>
	''' Same lookup as PowerScaleMaximum, but it returns the entry's format string, defaulting to
	''' "##0".
	''' </summary>
	Friend ReadOnly Property PowerScaleFormat() As String
		Get
			If IsNothing(PowerScaleInfo) = False Then
				If PowerScaleIndex >= LBound(PowerScaleInfo) And PowerScaleIndex <= UBound(PowerScaleInfo) Then
					Return PowerScaleInfo(PowerScaleIndex).FormatInfo
				Else
					Return "##0"
				End If
			Else
				Return "##0"
			End If
		End Get
	End Property

	''' <summary>
	''' Looks up an explicit index instead of PowerScaleIndex. AndAlso keeps LBound from running on
	''' a Nothing array. Any miss returns a fresh 0..100 "##0" scale.
	''' </summary>
	Friend Function GetPowerScale(ByVal Index As Int32) As strucPowerScale
		If IsNothing(PowerScaleInfo) = False AndAlso (Index >= LBound(PowerScaleInfo) And Index <= UBound(PowerScaleInfo)) Then
			Return PowerScaleInfo(Index)
		Else
			Dim lc As strucPowerScale
			lc.Minimum = 0
			lc.Maximum = 100
			lc.FormatInfo = "##0"
			Return lc
		End If
	End Function


	''' <summary>
	''' Unlike the other setters, this one does no equality check, so every assignment raises
	''' evTrxInfo even if the contents are unchanged.
	''' </summary>
	Friend Property TrxInfo() As strucTrxInfo
		Get
			Return lcTrxInfo
		End Get
		Set(ByVal Value As strucTrxInfo)
			lcTrxInfo = Value
			RaiseEvent evTrxInfo(lcTrxInfo)
		End Set
	End Property

	Friend Property CTCSS() As UShort
		Get
			Return lcCTCSS
		End Get
        Set(value As UShort)
            If value <> lcCTCSS Then
                lcCTCSS = value
                ' Raises with the getter's value, which at this point equals the value just
                ' stored.
                RaiseEvent evCTCSS(CTCSS)
            End If
        End Set
	End Property

	Friend Property Connect() As Boolean
		Get
			Return lcConnect
		End Get
        Set(value As Boolean)
            If value <> lcConnect Then
                lcConnect = value
                RaiseEvent evConnect(lcConnect)
            End If
        End Set
	End Property

	''' <summary>
	''' Derived from Mode on each read. It is true for both CW and CW_R and has no field or event of
	''' its own.
	''' </summary>
	Friend ReadOnly Property IsCW() As Boolean
		Get
			Return (Mode = eMode.CW) Or (Mode = eMode.CW_R)
		End Get
	End Property

	Friend Property FrequenzA() As UInt32
		Get
			Return lcFrequenzA
		End Get
        Set(value As UInt32)
            If value <> lcFrequenzA Then
                lcFrequenzA = value
                RaiseEvent evFrequenzA(lcFrequenzA)
            End If
        End Set
	End Property
    ''' <summary>
    ''' Only raises a request carrying NewFrequ. lcFrequenzA is changed solely by the FrequenzA
    ''' setter, so the stored frequency and evFrequenzA stay untouched here.
    ''' </summary>
    Friend Sub FrequenzA_ChangeRequest(NewFrequ As UInt32)
        RaiseEvent evFrequenzA_ChangeRequest(NewFrequ)
    End Sub

	Friend Property FrequenzB() As UInt32
		Get
			Return lcFrequenzB
		End Get
        Set(value As UInt32)
            If value <> lcFrequenzB Then
                lcFrequenzB = value
                RaiseEvent evFrequenzB(lcFrequenzB)
            End If
        End Set
	End Property

	Friend Property Mode() As eMode
		Get
			Return lcMode
		End Get
        Set(value As eMode)
            If value <> lcMode Then
                lcMode = value
                RaiseEvent evMode(lcMode)
            End If
        End Set
	End Property

	Friend Property SMeter() As Byte
		Get
			Return lcSMeter
		End Get
        Set(value As Byte)
            If value <> lcSMeter Then
                lcSMeter = value
                RaiseEvent evSMeter(lcSMeter)
            End If
        End Set
	End Property

	Friend Property AntSelect() As Byte
		Get
			Return lcAntSelect
		End Get
        Set(value As Byte)
            If lcAntSelect <> value Then
                lcAntSelect = value
                RaiseEvent evAntSelect(AntSelect)
            End If
        End Set
	End Property

	''' <summary>
	''' Plain storage with no event, and it is not replayed by TriggerEvents.
	''' </summary>
	Friend Property RotorMoveEnableIfTransmit() As Boolean
		Get
			Return lcRotorMoveEnableIfTransmit
		End Get
		Set(ByVal Value As Boolean)
			lcRotorMoveEnableIfTransmit = Value
		End Set
	End Property

	''' <summary>
	''' Raises evRotorNumber on change. TriggerEvents does not replay this value.
	''' </summary>
	Friend Property RotorNumber() As Int32
		Get
			Return lcRotorNumber
		End Get
		Set(ByVal Value As Int32)
			If Value <> lcRotorNumber Then
				lcRotorNumber = Value
				RaiseEvent evRotorNumber(RotorNumber)
			End If
		End Set
	End Property

	''' <summary>
	''' An index outside 0..5 is ignored silently. For example, RotorNumber 6 leaves every slot
	''' unchanged.
	''' </summary>
	Friend Sub SetRotorInfo(ByVal RotorNumber As Int32, ByVal RotorInfo As strucRotorInfo)
		If RotorNumber >= LBound(lcRotorInfo) And RotorNumber <= UBound(lcRotorInfo) Then
			lcRotorInfo(RotorNumber) = RotorInfo
		End If
	End Sub

	''' <summary>
	''' An out-of-range index returns a default structure: Enable False, WP 0, Name Nothing and Type
	''' at its zero value.
	''' </summary>
	Friend Function GetRotorInfo(ByVal RotorNumber As Int32) As strucRotorInfo
		Dim NewRotorInfo As New strucRotorInfo
		If RotorNumber >= LBound(lcRotorInfo) And RotorNumber <= UBound(lcRotorInfo) Then
			Return lcRotorInfo(RotorNumber)
		Else
			GetRotorInfo = NewRotorInfo
		End If
	End Function

	Friend Property RotorVisible() As Boolean
		Get
			Return lcRotorVisible
		End Get
        Set(value As Boolean)
            ' The check reads the getter, which returns lcRotorVisible, so this is an ordinary
            ' change test.
            If value <> RotorVisible Then
                lcRotorVisible = value
                RaiseEvent evRotorVisible(RotorVisible)
            End If
        End Set
	End Property

	Friend Property RotorValue() As UShort
		Get
			Return lcRotorValue
		End Get
        Set(value As UShort)
            If lcRotorValue <> value Then
                lcRotorValue = value
                RaiseEvent evRotorValue(lcRotorValue)
            End If
        End Set
	End Property

	Friend Property RotorRemote() As Boolean
		Get
			Return lcRotorRemote
		End Get
        Set(value As Boolean)
            If lcRotorRemote <> value Then
                lcRotorRemote = value
                RaiseEvent evRotorRemote(lcRotorRemote)
            End If
        End Set
	End Property

	Friend Property RotorDisplayEnable() As Boolean
		Get
			Return lcRotorDisplayEnable
		End Get
        Set(value As Boolean)
            If lcRotorDisplayEnable <> value Then
                lcRotorDisplayEnable = value
                RaiseEvent evRotorDisplayEnable(lcRotorDisplayEnable)
            End If
        End Set
	End Property

	Friend Property RotorMotionActive() As Boolean
		Get
			Return lcRotorMotionActive
		End Get
        Set(value As Boolean)
            If lcRotorMotionActive <> value Then
                lcRotorMotionActive = value
                RaiseEvent evRotorMotionActive(lcRotorMotionActive)
            End If
        End Set
	End Property

	Friend Property Power() As Byte
		Get
			Return lcPower
		End Get
        Set(value As Byte)
            If lcPower <> value Then
                lcPower = value
                RaiseEvent evPower(lcPower)
            End If
        End Set
	End Property

	Friend Property ATT() As Byte
		Get
			Return lcATT
		End Get
        Set(value As Byte)
            If lcATT <> value Then
                lcATT = value
                RaiseEvent evATT(lcATT)
            End If
        End Set
	End Property

	Friend Property IPO() As Byte
		Get
			Return lcIPO
		End Get
        Set(value As Byte)
            If lcIPO <> value Then
                lcIPO = value
                RaiseEvent evIPO(lcIPO)
            End If
        End Set
	End Property

	Friend Property GainRF() As Byte
		Get
			Return lcGainRF
		End Get
        Set(value As Byte)
            If lcGainRF <> value Then
                lcGainRF = value
                RaiseEvent evGainRF(lcGainRF)
            End If
        End Set
	End Property

	Friend Property Squelch() As Byte
		Get
			Return lcSquelch
		End Get
        Set(value As Byte)
            If lcSquelch <> value Then
                lcSquelch = value
                RaiseEvent evSquelch(lcSquelch)
            End If
        End Set
	End Property

	Friend Property NoiseBlankerLevel() As Byte
		Get
			Return lcNoiseBlankerLevel
		End Get
        Set(value As Byte)
            If lcNoiseBlankerLevel <> value Then
                lcNoiseBlankerLevel = value
                RaiseEvent evNoiseBlankerLevel(lcNoiseBlankerLevel)
            End If
        End Set
	End Property

	Friend Property NoiseBlanker() As Boolean
		Get
			Return lcNoiseBlanker
		End Get
        Set(value As Boolean)
            If lcNoiseBlanker <> value Then
                lcNoiseBlanker = value
                RaiseEvent evNoiseBlanker(lcNoiseBlanker)
            End If
        End Set
	End Property

	Friend Property NoiseReductionLevel() As Byte
		Get
			Return lcNoiseReductionLevel
		End Get
        Set(value As Byte)
            If lcNoiseReductionLevel <> value Then
                lcNoiseReductionLevel = value
                RaiseEvent evNoiseReductionLevel(lcNoiseReductionLevel)
            End If
        End Set
	End Property

	Friend Property NoiseReduction() As Boolean
		Get
			Return lcNoiseReduction
		End Get
        Set(value As Boolean)
            If lcNoiseReduction <> value Then
                lcNoiseReduction = value
                RaiseEvent evNoiseReduction(lcNoiseReduction)
            End If
        End Set
	End Property

	Friend Property WithDSP() As UShort
		Get
			Return lcWithDSP
		End Get
        Set(value As UShort)
            If lcWithDSP <> value Then
                lcWithDSP = value
                RaiseEvent evWithDSP(lcWithDSP)
            End If
        End Set
	End Property

	Friend Property Split() As Boolean
		Get
			Return lcSplit
		End Get
        Set(value As Boolean)
            If lcSplit <> value Then
                lcSplit = value
                RaiseEvent evSplit(lcSplit)
            End If
        End Set
	End Property

	Friend Property NotchDigital() As Boolean
		Get
			Return lcNotchDigital
		End Get
        Set(value As Boolean)
            If lcNotchDigital <> value Then
                lcNotchDigital = value
                RaiseEvent evNotchDigital(lcNotchDigital)
            End If
        End Set
	End Property

	Friend Property NotchZF() As Boolean
		Get
			Return lcNotchZF
		End Get
        Set(value As Boolean)
            If lcNotchZF <> value Then
                lcNotchZF = value
                RaiseEvent evNotchZF(lcNotchZF)
            End If
        End Set
	End Property

	Friend Property OVF() As Boolean
		Get
			Return lcOVF
		End Get
        Set(value As Boolean)
            If lcOVF <> value Then
                lcOVF = value
                RaiseEvent evOVF(lcOVF)
            End If
        End Set
	End Property

	Friend Property NotchLevel() As UShort
		Get
			Return lcNotchLevel
		End Get
        Set(value As UShort)
            If lcNotchLevel <> value Then
                lcNotchLevel = value
                RaiseEvent evNotchLevel(lcNotchLevel)
            End If
        End Set
	End Property

	Friend Property Tuner() As Byte
		Get
			Return lcTuner
		End Get
        Set(value As Byte)
            If lcTuner <> value Then
                lcTuner = value
                RaiseEvent evTuner(lcTuner)
            End If
        End Set
	End Property

	Friend Property HiSWR() As Boolean
		Get
			Return lcHiSWR
		End Get
        Set(value As Boolean)
            If lcHiSWR <> value Then
                lcHiSWR = value
                RaiseEvent evHiSWR(lcHiSWR)
            End If
        End Set
	End Property

	Friend Property SWR() As Byte
		Get
			Return lcSWR
		End Get
        Set(value As Byte)
            If lcSWR <> value Then
                lcSWR = value
                RaiseEvent evSWR(lcSWR)
            End If
        End Set
	End Property

	Friend Property Clarifier() As Boolean
		Get
			Return lcClarifier
		End Get
        Set(value As Boolean)
            If lcClarifier <> value Then
                lcClarifier = value
                RaiseEvent evClarifier(lcClarifier)
            End If
        End Set
	End Property

	Friend Property ClarOffset() As Int16
		Get
			Return lcClarOffset
		End Get
        Set(value As Int16)
            If lcClarOffset <> value Then
                lcClarOffset = value
                RaiseEvent evClarOffset(lcClarOffset)
            End If
        End Set
	End Property

	Friend Property RoofingFilter() As Byte
		Get
			Return lcRoofingFilter
		End Get
        Set(value As Byte)
            If lcRoofingFilter <> value Then
                lcRoofingFilter = value
                RaiseEvent evRoofingFilter(lcRoofingFilter)
            End If
        End Set
	End Property

	Friend Property TrxState() As Byte
		Get
			Return lcTrxState
		End Get
        Set(value As Byte)
            If lcTrxState <> value Then
                lcTrxState = value
                RaiseEvent evTrxState(lcTrxState)
            End If
        End Set
	End Property

	Friend Property Narrow() As Boolean
		Get
			Return lcNarrow
		End Get
        Set(value As Boolean)
            If lcNarrow <> value Then
                lcNarrow = value
                RaiseEvent evNarrow(lcNarrow)
            End If
        End Set
	End Property

    Friend Property EnablePTT() As Boolean
        Get
            Return lcEnablePTT
        End Get
        Set(value As Boolean)
            If lcEnablePTT <> value Then
                lcEnablePTT = value
                RaiseEvent evEnablePTT(lcEnablePTT)
            End If
        End Set
    End Property

	''' <summary>
	''' Read-only for consumers. The value is written only through ScopeCenterFreqMode_Internal.
	''' </summary>
	Friend ReadOnly Property ScopeCenterFreqMode() As eCenterFreqMode
		Get
			Return lcScopeCenterFreqMode
		End Get
	End Property

	''' <summary>
	''' Stores the mode without raising any event, so listeners see it only by reading
	''' ScopeCenterFreqMode.
	''' </summary>
	Friend WriteOnly Property ScopeCenterFreqMode_Internal() As eCenterFreqMode
        Set(value As eCenterFreqMode)
            lcScopeCenterFreqMode = value
        End Set
	End Property

	''' <summary>
	''' Read-only view of the hold flag, which changes only through ScopeHold_Internal.
	''' </summary>
	Friend ReadOnly Property ScopeHold() As Boolean
		Get
			Return lcScopeHold
		End Get
	End Property

	Friend WriteOnly Property ScopeHold_Internal() As Boolean
        Set(value As Boolean)
            ' evScopeHoldNewValue fires only on a real change, and listeners read the new state
            ' from ScopeHold.
            If value <> lcScopeHold Then
                lcScopeHold = value
                RaiseEvent evScopeHoldNewValue()
            End If
        End Set
	End Property

	''' <summary>
	''' Raises a request event only. lcScopeHold stays as it is until ScopeHold_Internal is set.
	''' </summary>
	Friend Sub ScopeHoldChange()
		RaiseEvent evScopeHoldChange()
	End Sub

	Friend Sub ScopeEdgeChange()
		RaiseEvent evScopeEdgeChange()
	End Sub

	Friend Sub ScopeSpanChange()
		RaiseEvent evScopeSpanChange()
	End Sub

	''' <summary>
	''' Only signals. The stored type changes solely through ScopeType_Internal, which raises
	''' evScopeType.
	''' </summary>
	Friend Sub ScopeTypeChanged()
		RaiseEvent evScopeTypeChange()
	End Sub

	Friend ReadOnly Property ScopeType() As eScopeType
		Get
			Return lcScopeType
		End Get
    End Property

	''' <summary>
	''' The write path for the scope type. It raises evScopeType with the new value only when it
	''' differs from the stored one.
	''' </summary>
	Friend WriteOnly Property ScopeType_Internal() As eScopeType
        Set(value As eScopeType)
            If value <> ScopeType Then
                lcScopeType = value
                RaiseEvent evScopeType(ScopeType)
            End If
        End Set
	End Property

	Friend ReadOnly Property ScopeEdge() As Byte
		Get
			Return lcScopeEdge
		End Get
	End Property

	''' <summary>
	''' The write path for the scope edge. ScopeEdge itself is read-only.
	''' </summary>
	Friend WriteOnly Property ScopeEdge_Internal() As Byte
        Set(value As Byte)
            If lcScopeEdge <> value Then
                lcScopeEdge = value
                RaiseEvent evScopeEdge(ScopeEdge)
            End If
        End Set
	End Property

	''' <summary>
	''' The getter returns the stored level, but the setter stores nothing and just raises
	''' evScopeRefLevel with the requested value. A read right after setting still returns the old
	''' level until ScopeRefLevel_Internal updates it.
	''' </summary>
	Friend Property ScopeRefLevel() As Int16
		Get
			Return lcScopeRefLevel
		End Get
		Set(ByVal value As Int16)
			RaiseEvent evScopeRefLevel(value)
		End Set
	End Property

	''' <summary>
	''' Stores the level and raises evScopeNewRefLevel. This is the only path that changes what
	''' ScopeRefLevel returns.
	''' </summary>
	Friend WriteOnly Property ScopeRefLevel_Internal() As Int16
        Set(value As Int16)
            If lcScopeRefLevel <> value Then
                lcScopeRefLevel = value
                RaiseEvent evScopeNewRefLevel(ScopeRefLevel)
            End If
        End Set
	End Property

#End Region


#Region " *** Internal Sub - Raise Event *** "

	''' <summary>
	''' Raises events for the cached values without any change check, so handlers attached late, or
	''' a freshly built display, receive the full current state at once. TrxInfo, StartPhase,
	''' RotorNumber, CTCSS and the scope values are not part of this replay.
	''' </summary>
	Friend Sub TriggerEvents()

		RaiseEvent evConnect(lcConnect)
		RaiseEvent evFrequenzA(lcFrequenzA)
		RaiseEvent evFrequenzB(lcFrequenzB)
		RaiseEvent evMode(lcMode)
		RaiseEvent evSMeter(lcSMeter)
		RaiseEvent evAntSelect(lcAntSelect)
		RaiseEvent evRotorVisible(lcRotorVisible)
		RaiseEvent evRotorRemote(lcRotorRemote)
		RaiseEvent evRotorDisplayEnable(lcRotorDisplayEnable)
		RaiseEvent evRotorMotionActive(lcRotorMotionActive)
		RaiseEvent evRotorValue(lcRotorValue)
		RaiseEvent evPower(lcPower)
		RaiseEvent evATT(lcATT)
		RaiseEvent evIPO(lcIPO)
		RaiseEvent evGainRF(lcGainRF)
		RaiseEvent evSquelch(lcSquelch)
		RaiseEvent evNoiseBlankerLevel(lcNoiseBlankerLevel)
		RaiseEvent evNoiseBlanker(lcNoiseBlanker)
		RaiseEvent evNoiseReductionLevel(lcNoiseReductionLevel)
		RaiseEvent evNoiseReduction(lcNoiseReduction)
		RaiseEvent evWithDSP(lcWithDSP)
		RaiseEvent evTuner(lcTuner)
		RaiseEvent evHiSWR(lcHiSWR)
		RaiseEvent evSWR(lcSWR)
		RaiseEvent evRoofingFilter(lcRoofingFilter)
		RaiseEvent evClarifier(lcClarifier)
		RaiseEvent evClarOffset(lcClarOffset)
		RaiseEvent evTrxState(lcTrxState)
		RaiseEvent evNarrow(lcNarrow)
		RaiseEvent evEnablePTT(lcEnablePTT)

		RaiseEvent evSplit(lcSplit)
		RaiseEvent evNotchDigital(lcNotchDigital)
		RaiseEvent evNotchZF(lcNotchZF)

		RaiseEvent evOVF(lcOVF)
		RaiseEvent evNotchLevel(lcNotchLevel)

		' Replayed last, after the values whose events come before it.
		RaiseEvent evPowerScaleIndex(lcPowerScaleIndex)

	End Sub

	''' <summary>
	''' Only forwards a tick to listeners of evDataClock. No state is read or changed.
	''' </summary>
	Friend Sub DataClock()
		RaiseEvent evDataClock()
	End Sub

	''' <summary>
	''' Frame layout: byte 0 is not read, byte 1 is the scope type, byte 2 is the out-of-range flag,
	''' bytes 3..6 and 7..10 are the two UInt32 parameters, and bytes 11 onward are samples. A frame
	''' must hold at least 11 bytes for the parameter reads to succeed.
	''' </summary>
	Friend Sub WaveScopeDataAccept(ByRef Data As Byte())

		Dim WD As New strucWaveformData
		' The upper bound Length-12 gives Length-11 elements, one per byte after the header. For
		' example, a 111-byte frame yields 100 samples, indexed 0 to 99.
		ReDim WD.Data(0 To Data.Length - 12)
		WD.ScopeType = Data(1)
		WD.OutOfRange = Data(2)
		' BitConverter reads four bytes in the platform's byte order, which is least significant
		' first on little-endian machines.
		WD.Parameter1 = ToUInt32(Data, 3)
		WD.Parameter2 = ToUInt32(Data, 7)
		' Copies exactly WD.Data.Length bytes from offset 11, which is the whole remainder of the
		' frame, so the copy never overruns the source.
		Array.Copy(Data, 11, WD.Data, 0, WD.Data.Length)

		' A new structure and array are built on every call, so a handler that keeps WD is not
		' overwritten by the next frame.
		RaiseEvent evWaveFormData(WD)

	End Sub

#End Region

End Class
