' Stand-in for kernel32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' Memory goes through Marshal (addresses are Integers of GdiHandles), the command line through
' Environment, waitable timers and process waits through the framework.

Imports System.Runtime.InteropServices

' A waitable timer: signalled once its due time has passed.
Friend Class WaitableTimer
    Public Name As String
    Public Due As DateTime = DateTime.MaxValue
End Class

Partial Module mDrawPicture

    Private CommandLineHandle As Integer

    ''' <summary>Copies cb bytes between two real addresses.</summary>
    Private Sub CopyBytes(ByVal dest As IntPtr, ByVal src As IntPtr, ByVal cb As Integer)
        If dest = IntPtr.Zero OrElse src = IntPtr.Zero OrElse cb <= 0 Then Return
        Dim buf(cb - 1) As Byte
        Marshal.Copy(src, buf, 0, cb)
        Marshal.Copy(buf, 0, dest, cb)
    End Sub

    ''' <summary>Writes text into the characters of a string the caller made as a buffer.</summary>
    Private Sub WriteIntoString(ByVal buffer As String, ByVal text As String)
        Dim n = Math.Min(buffer.Length, text.Length + 1)
        Dim chars = (text & vbNullChar).ToCharArray(0, n)
        Dim h = GCHandle.Alloc(buffer, GCHandleType.Pinned)
        Try
            Marshal.Copy(chars, 0, h.AddrOfPinnedObject(), n)
        Finally
            h.Free()
        End Try
    End Sub

    ' mDrawPicture.vb:315
    Public Sub CopyMemory(ByVal hpvDest As Integer, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
        CopyBytes(GdiHandles.PointerFromHandle(hpvDest), GdiHandles.PointerFromHandle(hpvSource), cbCopy)
    End Sub

    ' mDrawPicture.vb:316
    Public Sub CopyMemory(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal hpvDest As String, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
        Dim src = GdiHandles.PointerFromHandle(hpvSource)
        If src <> IntPtr.Zero Then WriteIntoString(hpvDest, Marshal.PtrToStringUni(src, cbCopy \ 2))
    End Sub

    ' mDrawPicture.vb:317
    Public Sub CopyMemory(ByVal hpvDest As Integer, ByVal hpvSource As IntPtr, ByVal cbCopy As Integer)
        CopyBytes(GdiHandles.PointerFromHandle(hpvDest), hpvSource, cbCopy)
    End Sub

    ' mDrawPicture.vb:320
    ''' <summary>The command line as Windows gives it: the program and each argument in quotes.</summary>
    Public Function GetCommandLine() As Integer
        If CommandLineHandle = 0 Then
            Dim args = Environment.GetCommandLineArgs()
            Dim line = String.Join(" ", args.Select(Function(a) """" & a & """"))
            CommandLineHandle = GdiHandles.HandleFromPointer(Marshal.StringToHGlobalUni(line))
        End If
        Return CommandLineHandle
    End Function

    ' mDrawPicture.vb:321
    Public Function lstrlenA(ByVal lpString As Integer) As Integer
        Dim p = GdiHandles.PointerFromHandle(lpString)
        ' Not a handle: an address below 2 GB that the imaging stand-ins hand out (ImagingCommon.LowAlloc).
        If p = IntPtr.Zero Then p = New IntPtr(lpString)
        If p = IntPtr.Zero Then Return 0
        Dim n = 0
        Do While Marshal.ReadByte(p, n) <> 0
            n += 1
        Loop
        Return n
    End Function

    ' mDrawPicture.vb:322
    Public Function lstrcpyA(ByRef lpString1 As String, ByVal lpString2 As IntPtr) As Integer
        Dim p = GdiHandles.PointerFromHandle(lpString2.ToInt32)
        If p = IntPtr.Zero Then p = lpString2
        If p = IntPtr.Zero Then Return 0
        ' ANSI is the Japanese code page the imaging stand-ins write (Mono's PtrToStringAnsi reads UTF-8).
        Dim bytes(lstrlenA(lpString2.ToInt32) - 1) As Byte
        Marshal.Copy(p, bytes, 0, bytes.Length)
        lpString1 = System.Text.Encoding.GetEncoding(932).GetString(bytes) & vbNullChar
        Return lpString2.ToInt32
    End Function

    ' mDrawPicture.vb:323
    Public Function lstrlenUnicode(ByVal lpString As Integer) As Integer
        Dim p = GdiHandles.PointerFromHandle(lpString)
        Return If(p = IntPtr.Zero, 0, Marshal.PtrToStringUni(p).Length)
    End Function

    ' mDrawPicture.vb:324
    Public Function lstrcpyUnicode(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpString1 As String, ByVal lpString2 As IntPtr) As Integer
        Dim p = GdiHandles.PointerFromHandle(lpString2.ToInt32)
        If p = IntPtr.Zero OrElse lpString1 Is Nothing Then Return 0
        WriteIntoString(lpString1, Marshal.PtrToStringUni(p))
        Return 1
    End Function

    ' mDrawPicture.vb:374
    Public Function CreateWaitableTimer(ByVal lpSemaphoreAttributes As Integer, ByVal bManualReset As Integer, ByVal lpName As String) As Integer
        Return GdiHandles.AddHandle(New WaitableTimer With {.Name = lpName})
    End Function

    ' mDrawPicture.vb:376
    ''' <summary>A negative due time is relative, in 100 ns units; a positive one is a UTC FILETIME.</summary>
    Public Function SetWaitableTimer(ByVal hTimer As Integer, ByVal lpDueTime As FILETIME, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
        Dim t = TryCast(GdiHandles.GetHandleObject(hTimer), WaitableTimer)
        If t Is Nothing Then Return 0
        Dim due As Long = (CLng(lpDueTime.dwHighDateTime) << 32) Or (CLng(lpDueTime.dwLowDateTime) And &HFFFFFFFFL)
        t.Due = If(due < 0, DateTime.Now.AddTicks(-due), DateTime.FromFileTimeUtc(due).ToLocalTime())
        Return 1
    End Function

    ' mDrawPicture.vb:378
    Public Function CloseHandle(ByVal hObject As Integer) As Integer
        Dim obj = GdiHandles.RemoveHandle(hObject)
        If TypeOf obj Is IDisposable Then DirectCast(obj, IDisposable).Dispose()
        Return If(obj Is Nothing, 0, 1)
    End Function

    ' mDrawPicture.vb:379
    ''' <summary>0 (WAIT_OBJECT_0) once the timer is due or the process has ended, else 258 (WAIT_TIMEOUT).</summary>
    Public Function WaitForSingleObject(ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
        Dim obj = GdiHandles.GetHandleObject(hHandle)
        If TypeOf obj Is Process Then
            Return If(DirectCast(obj, Process).WaitForExit(If(dwMilliseconds < 0, Integer.MaxValue, dwMilliseconds)), 0, 258)
        End If
        Dim t = TryCast(obj, WaitableTimer)
        If t Is Nothing Then Return -1
        Dim wait = t.Due - DateTime.Now
        If wait > TimeSpan.Zero AndAlso dwMilliseconds <> 0 Then
            Threading.Thread.Sleep(If(dwMilliseconds < 0, wait, TimeSpan.FromMilliseconds(Math.Min(dwMilliseconds, wait.TotalMilliseconds))))
        End If
        Return If(DateTime.Now >= t.Due, 0, 258)
    End Function
End Module

Partial Module mListViewCompare

    ' mListViewCompare.vb:143
    ''' <summary>
    ''' Copies the text of the item buffer that LVM_GETITEMTEXT filled. The caller passes the
    ''' buffer's first byte ByRef, of which managed code sees that byte only, so the message keeps
    ''' the bytes it wrote (LastItemText) and they are read from there.
    ''' </summary>
    Private Sub MoveMemoryStr(ByRef pDest As String, ByRef pSource As Byte, ByVal dwLength As Integer)
        Dim n = Math.Min(dwLength, LastItemText.Length)
        pDest = Text.Encoding.Default.GetString(LastItemText, 0, n) & pDest.Substring(Math.Min(n, pDest.Length))
    End Sub
End Module
