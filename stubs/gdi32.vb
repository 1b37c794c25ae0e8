' Stand-in for gdi32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:271
    Public Function GetBitmapObject(ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As BitmapEx) As Integer
        Throw New NotImplementedException("GetBitmapObject")
    End Function

    ' mDrawPicture.vb:327
    Public Function LineTo(ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer) As Integer
        Throw New NotImplementedException("LineTo")
    End Function

    ' mDrawPicture.vb:328
    Public Function MoveToEx(ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal lpPoint As Point) As Integer
        Throw New NotImplementedException("MoveToEx")
    End Function

    ' mDrawPicture.vb:331
    Public Function CreateCompatibleDC(ByVal hdc As Integer) As Integer
        Throw New NotImplementedException("CreateCompatibleDC")
    End Function

    ' mDrawPicture.vb:332
    Public Function SelectObject(ByVal hdc As Integer, ByVal hObject As Integer) As Integer
        Throw New NotImplementedException("SelectObject")
    End Function

    ' mDrawPicture.vb:333
    Public Function SetStretchBltMode(ByVal hdc As Integer, ByVal nStretchMode As Integer) As Integer
        Throw New NotImplementedException("SetStretchBltMode")
    End Function

    ' mDrawPicture.vb:334
    Public Function SetBrushOrgEx(ByVal hdc As Integer, ByVal nXOrg As Integer, ByVal nYOrg As Integer, ByVal lppt As Integer) As Integer
        Throw New NotImplementedException("SetBrushOrgEx")
    End Function

    ' mDrawPicture.vb:335
    Public Function DeleteDC(ByVal hdc As Integer) As Integer
        Throw New NotImplementedException("DeleteDC")
    End Function

    ' mDrawPicture.vb:336
    Public Function DeleteObject(ByVal hObject As Integer) As Integer
        Throw New NotImplementedException("DeleteObject")
    End Function

    ' mDrawPicture.vb:337
    Public Function CreateDIBitmap(ByVal hdc As Integer, ByVal lpInfoHeader As Integer, ByVal dwUsage As Integer, ByVal lpInitBits As Integer, ByVal lpInitInfo As Integer, ByVal wUsage As Integer) As Integer
        Throw New NotImplementedException("CreateDIBitmap")
    End Function

    ' mDrawPicture.vb:339
    Public Function StretchBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer
        Throw New NotImplementedException("StretchBlt")
    End Function

    ' mDrawPicture.vb:342
    Public Function GetObject(ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As BitmapEx) As Integer
        Throw New NotImplementedException("GetObject")
    End Function

    ' mDrawPicture.vb:344
    Public Function myRectangle(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
        Throw New NotImplementedException("myRectangle")
    End Function

    ' mDrawPicture.vb:345
    Public Function CreatePen(ByVal fnPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
        Throw New NotImplementedException("CreatePen")
    End Function

    ' mDrawPicture.vb:346
    Public Function CreateDIBSection(ByVal hdc As IntPtr, ByRef pbmi As BITMAPINFO, ByVal iUsage As Int32, ByRef ppvBits As Int32, ByVal hSection As Int32, ByVal dwOffset As Integer) As Int32
        Throw New NotImplementedException("CreateDIBSection")
    End Function

    ' mDrawPicture.vb:348
    Public Function CreateSolidBrush(ByVal crColor As Integer) As Integer
        Throw New NotImplementedException("CreateSolidBrush")
    End Function

    ' mDrawPicture.vb:349
    Public Function BitBlt(ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
        Throw New NotImplementedException("BitBlt")
    End Function

    ' mDrawPicture.vb:353
    Public Function PatBlt(ByVal hdc As Integer, ByVal nXLeft As Integer, ByVal nYLeft As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal dwRop As Integer) As Integer
        Throw New NotImplementedException("PatBlt")
    End Function

    ' mDrawPicture.vb:355
    Public Function CreateFont(ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fwUnderline As Integer, ByVal fdwStrinkeOut As Integer, ByVal CharSet As Integer, ByVal OutputPrecision As Integer, ByVal ClipPrecision As Integer, ByVal Quality As Integer, ByVal fdwPitchAndFamily As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpszFace As String) As Integer
        Throw New NotImplementedException("CreateFont")
    End Function

    ' mDrawPicture.vb:356
    Public Function SetTextColor(ByVal hdc As Integer, ByVal crColor As Integer) As Integer
        Throw New NotImplementedException("SetTextColor")
    End Function

    ' mDrawPicture.vb:357
    Public Function SetBkMode(ByVal hdc As Integer, ByVal iBkMode As Integer) As Integer
        Throw New NotImplementedException("SetBkMode")
    End Function

    ' mDrawPicture.vb:358
    Public Function SetBkColor(ByVal hdc As Integer, ByVal crColor As Integer) As Integer
        Throw New NotImplementedException("SetBkColor")
    End Function

    ' mDrawPicture.vb:360
    Public Function SetMapMode(ByVal hdc As Integer, ByVal nMapMode As Integer) As Integer
        Throw New NotImplementedException("SetMapMode")
    End Function

    ' mDrawPicture.vb:394
    Public Function GetDIBColorTable(ByVal hdc As Integer, ByVal uStartIndex As Integer, ByVal cEntries As Integer, ByRef pColors As RGBQUAD) As Integer
        Throw New NotImplementedException("GetDIBColorTable")
    End Function

    ' mDrawPicture.vb:395
    Public Function SetDIBColorTable(ByVal hdc As Integer, ByVal uStartIndex As Integer, ByVal cEntries As Integer, ByRef pColors As RGBQUAD) As Integer
        Throw New NotImplementedException("SetDIBColorTable")
    End Function
End Module
