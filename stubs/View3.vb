' Stand-in for View3.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:270
    Public Function MakeTiffhBitmap(ByVal FileName As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef bitCount As Integer, ByVal flags As Integer) As Integer
        Throw New NotImplementedException("MakeTiffhBitmap")
    End Function

    ' mDrawPicture.vb:273
    Public Function CopyMemoryUpSideDown(ByVal lpDest As Integer, ByVal lpSrc As Integer, ByVal length As Integer, ByVal height As Integer) As Integer
        Throw New NotImplementedException("CopyMemoryUpSideDown")
    End Function

    ' mDrawPicture.vb:274
    Public Function GetTiffPicInfo(ByVal FileName As String, ByRef Info As PictureInfo, ByVal page As Integer) As Integer
        Throw New NotImplementedException("GetTiffPicInfo")
    End Function

    ' mDrawPicture.vb:275
    Public Function FlipHorizontal(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Throw New NotImplementedException("FlipHorizontal")
    End Function

    ' mDrawPicture.vb:276
    Public Function FlipVertical(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Throw New NotImplementedException("FlipVertical")
    End Function

    ' mDrawPicture.vb:277
    Public Function Rotate90(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Throw New NotImplementedException("Rotate90")
    End Function

    ' mDrawPicture.vb:278
    Public Function Rotate180(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Throw New NotImplementedException("Rotate180")
    End Function

    ' mDrawPicture.vb:279
    Public Function Rotate270(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Throw New NotImplementedException("Rotate270")
    End Function

    ' mDrawPicture.vb:280
    Public Function RotateAnyAngleEx(ByVal hBitmap As Integer, ByVal dAngle As Single, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Throw New NotImplementedException("RotateAnyAngleEx")
    End Function

    ' mDrawPicture.vb:286
    Public Function SetTreeViewlParamAndImage(ByVal hWnd As Integer, ByVal hParent As Integer, ByRef hChild As Integer, ByVal pidlfq As IntPtr, ByVal pidlrel As IntPtr, ByVal FlaglParam As Boolean, ByVal FlagImage As Boolean) As Integer
        Throw New NotImplementedException("SetTreeViewlParamAndImage")
    End Function
End Module
