' Stand-in for ole32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Class frmGoogleMap

    ' frmGoogleMap.vb:90
    Private Shared Function OleDraw(ByVal pUnk As IntPtr, ByVal dwAspect As Integer, ByVal hDCDraw As IntPtr, ByRef lprcBounds As Rectangle) As Integer
        Throw New NotImplementedException("OleDraw")
    End Function
End Class

Partial Module mDrawPicture

    ' mDrawPicture.vb:434
    Public Sub CoTaskMemFree(ByVal pv_Renamed As Integer)
        Throw New NotImplementedException("CoTaskMemFree")
    End Sub
End Module
