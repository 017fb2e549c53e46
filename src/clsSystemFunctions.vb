Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO.FileSystem
''' <summary>
''' Moves files to the Recycle Bin through the Windows shell instead of deleting them outright.
''' </summary>
Public Class clsSystemFunctions
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Protected Structure SHFILEOPSTRUCT
        Public hWnd As IntPtr
        Public wFunc As Int32
        Public pFrom As String
        Public pTo As String
        Public fFlags As Int16
        Public fAborted As Boolean
        Public hNameMaps As IntPtr
        Public sProgress As String
    End Structure
    Protected Const FO_DELETE As Int32 = &H3
    Protected Const FOF_ALLOWUNDO As Int32 = &H40
    Protected Declare Unicode Function SHFileOperation Lib "shell32.dll" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    Public Shared Function SafeDelete(ByVal ParamArray files() As String) As Integer
        Dim f As SHFILEOPSTRUCT = Nothing
        f.hWnd = IntPtr.Zero
        f.wFunc = FO_DELETE
        ' The shell expects paths each ended by a null character, with an extra null closing the
        ' list, hence the two trailing Chr(0).
        f.pFrom = String.Join(Chr(0), files) & Chr(0) & Chr(0)
        f.fFlags = FOF_ALLOWUNDO
        ' Returns zero when the shell reports success, otherwise its error code.
        Return SHFileOperation(f)

    End Function
End Class
