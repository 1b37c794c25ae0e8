' Stand-in for albumtif.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:259
    Public Function GetBppPallet(ByVal hBitmap As Integer, ByRef bitCount As Integer, ByRef FlagColor As Boolean, ByRef lpPallet As Integer) As Integer
        Throw New NotImplementedException("GetBppPallet")
    End Function

    ' mDrawPicture.vb:260
    Public Function FreePallet(ByVal lpPallet As Integer) As Integer
        Throw New NotImplementedException("FreePallet")
    End Function

    ' mDrawPicture.vb:281
    Public Function SaveAsTiff(ByVal FileName As String, ByVal hBitmap As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
        Throw New NotImplementedException("SaveAsTiff")
    End Function
End Module
