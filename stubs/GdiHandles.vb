' The handle table of the stand-ins for the Windows and imaging DLLs. The program keeps handles
' (HBITMAP, HDC, HFONT, pens, brushes) in Integer, which a 64-bit pointer does not fit, so every
' handle a stand-in hands out is a small number that stands for a framework object here:
' an HBITMAP for a System.Drawing.Bitmap, an HDC for a DeviceContext, an HPEN for a Pen, an HBRUSH
' for a SolidBrush, an HFONT for a Font, and a bits pointer of a DIB section for its DibSection
' (PointerFromHandle gives its real memory).

Imports System.Runtime.InteropServices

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

    ''' <summary>
    ''' The object a handle stands for. A DIB section's bitmap is brought up to date with the bits
    ''' memory first when that memory was handed out for writing.
    ''' </summary>
    Public Function GetHandleObject(ByVal handle As Integer) As Object
        Dim obj As Object = Nothing
        SyncLock HandleObjects
            HandleObjects.TryGetValue(handle, obj)
        End SyncLock
        If TypeOf obj Is Bitmap Then DibSection.SyncFromBits(DirectCast(obj, Bitmap))
        Return obj
    End Function

    Public Function RemoveHandle(ByVal handle As Integer) As Object
        Dim obj As Object = Nothing
        SyncLock HandleObjects
            If HandleObjects.TryGetValue(handle, obj) Then HandleObjects.Remove(handle)
        End SyncLock
        Return obj
    End Function

    ''' <summary>
    ''' The real address behind an Integer that stands for memory: the bits of a DIB section (the
    ''' section's bitmap takes up what is written there when it is next read) or an address put in
    ''' with HandleFromPointer.
    ''' </summary>
    Public Function PointerFromHandle(ByVal handle As Integer) As IntPtr
        Dim obj As Object = GetHandleObject(handle)
        If TypeOf obj Is DibSection Then
            DirectCast(obj, DibSection).Dirty = True
            Return DirectCast(obj, DibSection).Bits
        End If
        If TypeOf obj Is IntPtr Then Return DirectCast(obj, IntPtr)
        Return IntPtr.Zero
    End Function

    ''' <summary>An Integer that stands for a real address (for Scan0 and the like).</summary>
    Public Function HandleFromPointer(ByVal ptr As IntPtr) As Integer
        Return AddHandle(ptr)
    End Function

    ''' <summary>An HDC for drawing on a Graphics (in place of Graphics.GetHdc).</summary>
    <Runtime.CompilerServices.Extension>
    Public Function HdcFromGraphics(ByVal g As Graphics) As Integer
        Return AddHandle(New DeviceContext With {.Target = g})
    End Function

    ''' <summary>Gives back an HDC from HdcFromGraphics (in place of Graphics.ReleaseHdc).</summary>
    <Runtime.CompilerServices.Extension>
    Public Sub ReleaseHdcOf(ByVal g As Graphics, ByVal hdc As Integer)
        Dim dc = TryCast(RemoveHandle(hdc), DeviceContext)
        If dc IsNot Nothing Then dc.Dispose()
        ' Under Mono a window's Graphics shows its drawing only once flushed (the callers keep it).
        g.Flush()
    End Sub

    ''' <summary>An HBITMAP holding a copy of the bitmap (in place of Bitmap.GetHbitmap).</summary>
    Public Function HBitmapFromBitmap(ByVal bmp As Bitmap) As Integer
        Return AddHandle(New Bitmap(bmp))
    End Function

    ''' <summary>A new Bitmap copied from an HBITMAP (in place of Image.FromHbitmap).</summary>
    Public Function BitmapFromHBitmap(ByVal hBitmap As Integer) As Bitmap
        Dim src = TryCast(GetHandleObject(hBitmap), Bitmap)
        If src Is Nothing Then Throw New ArgumentException("hbitmap")
        Return New Bitmap(src)
    End Function

End Module

' What an HDC stands for: a surface to draw on (the bitmap selected into it, or the Graphics of a
' window), with the pen, brush, font and text settings selected into it.
Partial Public Class DeviceContext
    Implements IDisposable

    Public SelectedBitmap As Bitmap
    Public Target As Graphics
    Public Pen As Pen = New Pen(Color.Black)
    Public Brush As Brush = New SolidBrush(Color.White)
    Public Font As Font = SystemFonts.DefaultFont
    Public TextColor As Color = Color.Black
    Public BackColor As Color = Color.White
    Public BackMode As Integer = 2
    Public StretchMode As Integer = 1
    Public Position As Point
    ' The handles of what is selected (0: the DC's own default).
    Public BitmapHandle, PenHandle, BrushHandle, FontHandle As Integer
    Private BitmapGraphics As Graphics

    ''' <summary>The Graphics that draws on this DC, or Nothing (an indexed bitmap).</summary>
    Public Function Surface() As Graphics
        If SelectedBitmap Is Nothing Then Return Target
        If BitmapGraphics Is Nothing Then
            Try
                BitmapGraphics = Graphics.FromImage(SelectedBitmap)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        Return BitmapGraphics
    End Function

    Public Sub SelectBitmap(ByVal bmp As Bitmap, ByVal handle As Integer)
        If BitmapGraphics IsNot Nothing Then BitmapGraphics.Dispose()
        BitmapGraphics = Nothing
        SelectedBitmap = bmp
        BitmapHandle = handle
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SelectBitmap(Nothing, 0)
    End Sub
End Class

' A DIB section: its bitmap and the real memory of its bits, which the program writes with
' CopyMemory. The bitmap takes up the bits when it is next read after they were handed out.
Public Class DibSection
    Public Bitmap As Bitmap
    Public Bits As IntPtr
    Public Stride As Integer
    Public TopDown As Boolean
    Public Dirty As Boolean
    Public BitsHandle As Integer
    Private Shared ReadOnly Sections As New Dictionary(Of Bitmap, DibSection)

    Public Shared Function Create(ByVal width As Integer, ByVal height As Integer, ByVal bitCount As Integer, ByRef bitsHandle As Integer) As Bitmap
        Dim fmt As Imaging.PixelFormat
        Select Case bitCount
            Case 1 : fmt = Imaging.PixelFormat.Format1bppIndexed
            Case 4 : fmt = Imaging.PixelFormat.Format4bppIndexed
            Case 8 : fmt = Imaging.PixelFormat.Format8bppIndexed
            Case 16 : fmt = Imaging.PixelFormat.Format16bppRgb555
            Case 32 : fmt = Imaging.PixelFormat.Format32bppRgb
            Case Else : fmt = Imaging.PixelFormat.Format24bppRgb
        End Select
        Dim dib As New DibSection
        dib.TopDown = height < 0
        height = Math.Abs(height)
        dib.Stride = ((width * bitCount + 31) \ 32) * 4
        dib.Bitmap = New Bitmap(width, height, fmt)
        dib.Bits = Marshal.AllocHGlobal(dib.Stride * height)
        Dim zero(dib.Stride * height - 1) As Byte
        Marshal.Copy(zero, 0, dib.Bits, zero.Length)
        dib.BitsHandle = GdiHandles.AddHandle(dib)
        SyncLock Sections
            Sections(dib.Bitmap) = dib
        End SyncLock
        bitsHandle = dib.BitsHandle
        Return dib.Bitmap
    End Function

    Public Shared Function Find(ByVal bmp As Bitmap) As DibSection
        Dim dib As DibSection = Nothing
        SyncLock Sections
            Sections.TryGetValue(bmp, dib)
        End SyncLock
        Return dib
    End Function

    Public Shared Sub SyncFromBits(ByVal bmp As Bitmap)
        Dim dib = Find(bmp)
        If dib Is Nothing OrElse Not dib.Dirty Then Return
        dib.Dirty = False
        Dim h = bmp.Height
        Dim data = bmp.LockBits(New Rectangle(0, 0, bmp.Width, h), Imaging.ImageLockMode.WriteOnly, bmp.PixelFormat)
        Dim row(Math.Min(dib.Stride, Math.Abs(data.Stride)) - 1) As Byte
        For y = 0 To h - 1
            Dim src = If(dib.TopDown, y, h - 1 - y)
            Marshal.Copy(dib.Bits + src * dib.Stride, row, 0, row.Length)
            Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length)
        Next
        bmp.UnlockBits(data)
    End Sub

    ''' <summary>Frees the bits of a bitmap's DIB section, if it has one.</summary>
    Public Shared Sub Free(ByVal bmp As Bitmap)
        Dim dib = Find(bmp)
        If dib Is Nothing Then Return
        SyncLock Sections
            Sections.Remove(bmp)
        End SyncLock
        GdiHandles.RemoveHandle(dib.BitsHandle)
        Marshal.FreeHGlobal(dib.Bits)
    End Sub
End Class
