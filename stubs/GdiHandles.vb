' The handle table of the stand-ins for the Windows and imaging DLLs. The program keeps handles
' (HBITMAP, HDC, HFONT, pens, brushes) in Integer, which a 64-bit pointer does not fit, so every
' handle a stand-in hands out is a small number that stands for a framework object here:
' an HBITMAP for a System.Drawing.Bitmap, an HDC for a DeviceContext.

Public Module GdiHandles

    Private ReadOnly HandleObjects As New Dictionary(Of Integer, Object)
    Private NextHandle As Integer = &H1000

    Public Function AddHandle(ByVal obj As Object) As Integer
        If obj Is Nothing Then Return 0
        SyncLock HandleObjects
            NextHandle += 4
            HandleObjects(NextHandle) = obj
            Return NextHandle
        End SyncLock
    End Function

    Public Function GetHandleObject(ByVal handle As Integer) As Object
        Dim obj As Object = Nothing
        SyncLock HandleObjects
            HandleObjects.TryGetValue(handle, obj)
        End SyncLock
        Return obj
    End Function

    Public Function RemoveHandle(ByVal handle As Integer) As Object
        Dim obj As Object = Nothing
        SyncLock HandleObjects
            If HandleObjects.TryGetValue(handle, obj) Then HandleObjects.Remove(handle)
        End SyncLock
        Return obj
    End Function

End Module

' What an HDC stands for: a surface to draw on, with the bitmap selected into it.
Partial Public Class DeviceContext
    Public SelectedBitmap As Bitmap
End Class
