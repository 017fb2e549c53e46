Imports System.Runtime.InteropServices
''' <summary>
''' Each rate, channel and sample combination has its own bit, so several formats can be ORed into
''' one capability mask.
''' </summary>
Friend Enum WaveFormatType
    WAVE_FORMAT_INVALID = 0
    WAVE_FORMAT_08M08 = &H1
    WAVE_FORMAT_08S08 = &H2
    WAVE_FORMAT_08M16 = &H4
    WAVE_FORMAT_08S16 = &H8
    WAVE_FORMAT_11M08 = &H10 '/* 11.025 kHz, Mono,   U8 */
    WAVE_FORMAT_11S08 = &H20 '/* 11.025 kHz, Stereo, U8 */
    WAVE_FORMAT_11M16 = &H40 '/* 11.025 kHz, Mono,   S16 */
    WAVE_FORMAT_11S16 = &H80 '/* 11.025 kHz, Stereo, S16 */
    WAVE_FORMAT_22M08 = &H100 '/* 22.05  kHz, Mono,   U8 */
    WAVE_FORMAT_22S08 = &H200 '/* 22.05  kHz, Stereo, U8 */
    WAVE_FORMAT_22M16 = &H400 '/* 22.05  kHz, Mono,   S16 */
    WAVE_FORMAT_22S16 = &H800 '/* 22.05  kHz, Stereo, S16 */
    WAVE_FORMAT_44M08 = &H1000 '/* 44.1   kHz, Mono,   U8 */
    WAVE_FORMAT_44S08 = &H2000 '/* 44.1   kHz, Stereo, U8 */
    WAVE_FORMAT_44M16 = &H4000 '/* 44.1   kHz, Mono,   S16 */
    WAVE_FORMAT_44S16 = &H8000 '/* 44.1   kHz, Stereo, S16 */
End Enum


''' <summary>
''' Structure fields are laid out in order by default, so the field order and the Int32 sizes set
''' the binary layout.
''' </summary>
Public Structure TimerCaps
    Dim PeriodMin As Int32 '  Minimum supported period in milliseconds
    Dim PeriodMax As Int32 '  Maximum supported period in milliseconds 
End Structure
