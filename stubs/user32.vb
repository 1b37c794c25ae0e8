' Stand-in for user32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:268
    Public Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Integer
        Throw New NotImplementedException("SetWindowPos")
    End Function

    ' mDrawPicture.vb:318
    Public Function GetParent(ByVal hwnd As Integer) As Integer
        Throw New NotImplementedException("GetParent")
    End Function

    ' mDrawPicture.vb:352
    Public Function DrawEdge(ByVal hdc As Integer, ByRef qrc As RECTEx, ByVal edge As Integer, ByVal grfFlags As Integer) As Integer
        Throw New NotImplementedException("DrawEdge")
    End Function

    ' mDrawPicture.vb:354
    Public Function DrawTextExLong(ByVal hdc As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpchText As String, ByVal cchText As Integer, ByRef lprc As RECTEx, ByVal dwDTFormat As Integer, ByVal lpDTParams As Integer) As Integer
        Throw New NotImplementedException("DrawTextExLong")
    End Function

    ' mDrawPicture.vb:380
    Public Function MsgWaitForMultipleObjects(ByVal nCount As Integer,  ByRef pHandles As Integer, ByVal fWaitAll As Integer,  ByVal dwMilliseconds As Integer,  ByVal dwWakeMask As Integer) As Integer
        Throw New NotImplementedException("MsgWaitForMultipleObjects")
    End Function

    ' mDrawPicture.vb:391
    Public Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
        Throw New NotImplementedException("GetSystemMetrics")
    End Function

    ' mDrawPicture.vb:392
    Public Function MessageBeep(ByVal uType As Integer) As Integer
        Throw New NotImplementedException("MessageBeep")
    End Function

    ' mDrawPicture.vb:393
    Public Function LockWindowUpdate(ByVal hWnd As Integer) As Integer
        Throw New NotImplementedException("LockWindowUpdate")
    End Function

    ' mDrawPicture.vb:396
    Public Function FindWindowEx(ByVal hWnd As IntPtr, ByVal hwndChildAfter As IntPtr, ByRef lpszClass As String, ByRef lpszWindow As String) As IntPtr
        Throw New NotImplementedException("FindWindowEx")
    End Function

    ' mDrawPicture.vb:397
    Public Function IsRectEmpty(ByRef lpRect As RECTEx) As Integer
        Throw New NotImplementedException("IsRectEmpty")
    End Function

    ' mDrawPicture.vb:398
    Public Function SetRectEmpty(ByRef lpRect As RECTEx) As Integer
        Throw New NotImplementedException("SetRectEmpty")
    End Function

    ' mDrawPicture.vb:399
    Public Function FillRect(ByVal hdc As IntPtr, ByRef lpRect As RECTEx, ByVal hBrush As Integer) As Integer
        Throw New NotImplementedException("FillRect")
    End Function

    ' mDrawPicture.vb:400
    Public Function SetRect(ByRef lpRect As RECTEx, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
        Throw New NotImplementedException("SetRect")
    End Function

    ' mDrawPicture.vb:401
    Public Function InflateRect(ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
        Throw New NotImplementedException("InflateRect")
    End Function

    ' mDrawPicture.vb:402
    Public Function OffsetRect(ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
        Throw New NotImplementedException("OffsetRect")
    End Function

    ' mDrawPicture.vb:403
    Public Function CopyRect(ByRef lpDestRect As RECTEx, ByRef lpSourceRect As RECTEx) As Integer
        Throw New NotImplementedException("CopyRect")
    End Function

    ' mDrawPicture.vb:404
    Public Function PtInRect(ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
        Throw New NotImplementedException("PtInRect")
    End Function

    ' mDrawPicture.vb:406
    Public Function SendMessageInt(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
        Throw New NotImplementedException("SendMessageInt")
    End Function

    ' mDrawPicture.vb:435
    Public Function SendMessageUnicode(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lParam As String) As Integer
        Throw New NotImplementedException("SendMessageUnicode")
    End Function
End Module

Partial Module mPrintPreview

    ' mPrintPreview.vb:53
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        Throw New NotImplementedException("FindWindow")
    End Function

    ' mPrintPreview.vb:54
    Public Function GetDesktopWindow() As Integer
        Throw New NotImplementedException("GetDesktopWindow")
    End Function

    ' mPrintPreview.vb:55
    Public Function GetDC(ByVal hwnd As IntPtr) As Integer
        Throw New NotImplementedException("GetDC")
    End Function

    ' mPrintPreview.vb:56
    Public Function ReleaseDC(ByVal hwnd As Integer, ByVal hDC As Integer) As Integer
        Throw New NotImplementedException("ReleaseDC")
    End Function
End Module
