' Stand-in for kernel32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:315
    Public Sub CopyMemory(ByVal hpvDest As Integer, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
        Throw New NotImplementedException("CopyMemory")
    End Sub

    ' mDrawPicture.vb:316
    Public Sub CopyMemory(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal hpvDest As String, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
        Throw New NotImplementedException("CopyMemory")
    End Sub

    ' mDrawPicture.vb:317
    Public Sub CopyMemory(ByVal hpvDest As Integer, ByVal hpvSource As IntPtr, ByVal cbCopy As Integer)
        Throw New NotImplementedException("CopyMemory")
    End Sub

    ' mDrawPicture.vb:320
    Public Function GetCommandLine() As Integer
        Throw New NotImplementedException("GetCommandLine")
    End Function

    ' mDrawPicture.vb:321
    Public Function lstrlenA(ByVal lpString As Integer) As Integer
        Throw New NotImplementedException("lstrlenA")
    End Function

    ' mDrawPicture.vb:322
    Public Function lstrcpyA(ByRef lpString1 As String, ByVal lpString2 As IntPtr) As Integer
        Throw New NotImplementedException("lstrcpyA")
    End Function

    ' mDrawPicture.vb:323
    Public Function lstrlenUnicode(ByVal lpString As Integer) As Integer
        Throw New NotImplementedException("lstrlenUnicode")
    End Function

    ' mDrawPicture.vb:324
    Public Function lstrcpyUnicode(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpString1 As String, ByVal lpString2 As IntPtr) As Integer
        Throw New NotImplementedException("lstrcpyUnicode")
    End Function

    ' mDrawPicture.vb:374
    Public Function CreateWaitableTimer(ByVal lpSemaphoreAttributes As Integer, ByVal bManualReset As Integer, ByVal lpName As String) As Integer
        Throw New NotImplementedException("CreateWaitableTimer")
    End Function

    ' mDrawPicture.vb:375
    Public Function OpenWaitableTimer(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
        Throw New NotImplementedException("OpenWaitableTimer")
    End Function

    ' mDrawPicture.vb:376
    Public Function SetWaitableTimer(ByVal hTimer As Integer, ByVal lpDueTime As FILETIME, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
        Throw New NotImplementedException("SetWaitableTimer")
    End Function

    ' mDrawPicture.vb:377
    Public Function CancelWaitableTimer(ByVal hTimer As Integer)
        Throw New NotImplementedException("CancelWaitableTimer")
    End Function

    ' mDrawPicture.vb:378
    Public Function CloseHandle(ByVal hObject As Integer) As Integer
        Throw New NotImplementedException("CloseHandle")
    End Function

    ' mDrawPicture.vb:379
    Public Function WaitForSingleObject(ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
        Throw New NotImplementedException("WaitForSingleObject")
    End Function
End Module

Partial Module mListViewCompare

    ' mListViewCompare.vb:142
    Private Function lstrlenA(ByRef lpString As Byte) As Integer
        Throw New NotImplementedException("lstrlenA")
    End Function

    ' mListViewCompare.vb:143
    Private Sub MoveMemoryStr(ByRef pDest As String, ByRef pSource As Byte, ByVal dwLength As Integer)
        Throw New NotImplementedException("MoveMemoryStr")
    End Sub
End Module
