' Stand-in for gdi32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' Device contexts, bitmaps, pens, brushes and fonts are System.Drawing objects behind the handles of
' GdiHandles; drawing goes through System.Drawing.Graphics.

Imports System.Drawing.Drawing2D

Partial Module mDrawPicture

    Private StockBitmap As Integer

    Private Function DCOf(ByVal hdc As Integer) As DeviceContext
        Return TryCast(GdiHandles.GetHandleObject(hdc), DeviceContext)
    End Function

    ' mDrawPicture.vb:271
    Public Function GetBitmapObject(ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As BitmapEx) As Integer
        Return GetObject(hObject, nCount, lpObject)
    End Function

    ' mDrawPicture.vb:327
    Public Function LineTo(ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer) As Integer
        Dim dc = DCOf(hdc.ToInt32)
        If dc Is Nothing Then Return 0
        Dim g = dc.Surface()
        ' System.Drawing's DrawLine also paints the end pixel, which GDI's LineTo leaves out.
        If g IsNot Nothing Then g.DrawLine(dc.Pen, dc.Position, New Point(X, Y))
        dc.Position = New Point(X, Y)
        Return 1
    End Function

    ' mDrawPicture.vb:328
    Public Function MoveToEx(ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal lpPoint As Point) As Integer
        Dim dc = DCOf(hdc.ToInt32)
        If dc Is Nothing Then Return 0
        ' lpPoint is ignored, unlike GDI, which writes the previous current position into it.
        dc.Position = New Point(X, Y)
        Return 1
    End Function

    ' mDrawPicture.vb:331
    Public Function CreateCompatibleDC(ByVal hdc As Integer) As Integer
        ' The stock bitmap is a 32-bit ARGB 1×1 Bitmap, unlike GDI, where a new memory DC holds a
        ' 1×1 monochrome bitmap; the hdc argument is ignored.
        If StockBitmap = 0 Then StockBitmap = GdiHandles.AddHandle(New Bitmap(1, 1))
        Dim dc As New DeviceContext
        dc.SelectBitmap(DirectCast(GdiHandles.GetHandleObject(StockBitmap), Bitmap), StockBitmap)
        Return GdiHandles.AddHandle(dc)
    End Function

    ' mDrawPicture.vb:332
    Public Function SelectObject(ByVal hdc As Integer, ByVal hObject As Integer) As Integer
        Dim dc = DCOf(hdc)
        Dim obj = GdiHandles.GetHandleObject(hObject)
        If dc Is Nothing OrElse obj Is Nothing Then Return 0
        Dim old As Integer
        If TypeOf obj Is Bitmap Then
            old = dc.BitmapHandle
            dc.SelectBitmap(DirectCast(obj, Bitmap), hObject)
        ElseIf TypeOf obj Is Pen Then
            old = dc.PenHandle : dc.PenHandle = hObject : dc.Pen = DirectCast(obj, Pen)
        ElseIf TypeOf obj Is Brush Then
            old = dc.BrushHandle : dc.BrushHandle = hObject : dc.Brush = DirectCast(obj, Brush)
        ElseIf TypeOf obj Is Font Then
            old = dc.FontHandle : dc.FontHandle = hObject : dc.Font = DirectCast(obj, Font)
        Else
            Return 0
        End If
        ' What the DC held from the start is handed out as a handle too, so that it can be put back.
        If old = 0 Then
            If TypeOf obj Is Pen Then old = GdiHandles.AddHandle(New Pen(Color.Black))
            If TypeOf obj Is Brush Then old = GdiHandles.AddHandle(New SolidBrush(Color.White))
            If TypeOf obj Is Font Then old = GdiHandles.AddHandle(SystemFonts.DefaultFont)
        End If
        Return old
    End Function

    ' mDrawPicture.vb:333
    Public Function SetStretchBltMode(ByVal hdc As Integer, ByVal nStretchMode As Integer) As Integer
        Dim dc = DCOf(hdc)
        If dc Is Nothing Then Return 0
        Dim old = dc.StretchMode
        dc.StretchMode = nStretchMode
        Return old
    End Function

    ' mDrawPicture.vb:334
    Public Function SetBrushOrgEx(ByVal hdc As Integer, ByVal nXOrg As Integer, ByVal nYOrg As Integer, ByVal lppt As Integer) As Integer
        ' Only checks the handle: the origin is neither stored nor applied, and the previous
        ' origin is not written to lppt as GDI does.
        Return If(DCOf(hdc) Is Nothing, 0, 1)
    End Function

    ' mDrawPicture.vb:335
    Public Function DeleteDC(ByVal hdc As Integer) As Integer
        Dim dc = TryCast(GdiHandles.RemoveHandle(hdc), DeviceContext)
        If dc Is Nothing Then Return 0
        dc.Dispose()
        Return 1
    End Function

    ' mDrawPicture.vb:336
    Public Function DeleteObject(ByVal hObject As Integer) As Integer
        If hObject = StockBitmap Then Return 1
        Dim obj = GdiHandles.RemoveHandle(hObject)
        If obj Is Nothing Then Return 0
        If TypeOf obj Is Bitmap Then DibSection.Free(DirectCast(obj, Bitmap))
        ' A font handle is freed from the table without disposing the Font, unlike GDI's
        ' DeleteObject, which destroys it.
        If TypeOf obj Is Font Then Return 1
        If TypeOf obj Is IDisposable Then DirectCast(obj, IDisposable).Dispose()
        Return 1
    End Function

    ''' <summary>Copies (or stretches) the source DC's bitmap onto the destination DC.</summary>
    Private Function BltCore(ByVal hDest As Integer, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal hSrc As Integer, ByVal xs As Integer, ByVal ys As Integer, ByVal ws As Integer, ByVal hs As Integer, ByVal dwRop As Integer) As Integer
        Dim dst = DCOf(hDest), src = DCOf(hSrc)
        If dst Is Nothing OrElse src Is Nothing OrElse src.SelectedBitmap Is Nothing Then Return 0
        Dim g = dst.Surface()
        If g Is Nothing Then Return 0
        Dim stretched = (w <> ws OrElse h <> hs)
        ' Onto a window's Graphics, libgdiplus draws nothing with SourceCopy; the sources there are opaque.
        If dst.SelectedBitmap IsNot Nothing Then g.CompositingMode = CompositingMode.SourceCopy
        g.PixelOffsetMode = PixelOffsetMode.Half
        ' Smoothing needs the destination in mode 4 and the source not in mode 3, whereas GDI
        ' reads only the destination DC's stretch mode.
        If stretched AndAlso src.StretchMode <> 3 AndAlso dst.StretchMode = 4 Then
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
        Else
            g.InterpolationMode = InterpolationMode.NearestNeighbor
        End If
        Using attr As New Imaging.ImageAttributes
            attr.SetWrapMode(WrapMode.TileFlipXY)
            ' dwRop is ignored: every blit is a plain copy, unlike GDI, which applies the raster
            ' operation.
            g.DrawImage(src.SelectedBitmap, New Rectangle(x, y, w, h), xs, ys, ws, hs, GraphicsUnit.Pixel, attr)
        End Using
        g.CompositingMode = CompositingMode.SourceOver
        Return 1
    End Function

    ' mDrawPicture.vb:339
    Public Function StretchBlt(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer
        Return BltCore(hdc, x, y, nWidth, nHeight, hSrcDC, xSrc, ySrc, nSrcWidth, nSrcHeight, dwRop)
    End Function

    ' mDrawPicture.vb:342
    Public Function GetObject(ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As BitmapEx) As Integer
        Dim bmp = TryCast(GdiHandles.GetHandleObject(hObject), Bitmap)
        If bmp Is Nothing Then Return 0
        Dim bpp = Image.GetPixelFormatSize(bmp.PixelFormat)
        Dim dib = DibSection.Find(bmp)
        lpObject.bmType = 0
        lpObject.bmWidth = bmp.Width
        lpObject.bmHeight = bmp.Height
        lpObject.bmwidthBytes = ((bmp.Width * bpp + 15) \ 16) * 2
        lpObject.bmPlanes = 1
        lpObject.bmBitsPixel = CShort(bpp)
        lpObject.bmBits = If(dib Is Nothing, 0, dib.BitsHandle)
        Return Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx))
    End Function

    ' mDrawPicture.vb:345
    Public Function CreatePen(ByVal fnPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
        Dim p As New Pen(cPublicVar.ToColor(crColor), Math.Max(1, nWidth))
        ' Any other style, PS_NULL (5) included, leaves a solid pen, where GDI's null pen draws
        ' nothing.
        Select Case fnPenStyle
            Case 1 : p.DashStyle = DashStyle.Dash
            Case 2 : p.DashStyle = DashStyle.Dot
            Case 3 : p.DashStyle = DashStyle.DashDot
            Case 4 : p.DashStyle = DashStyle.DashDotDot
        End Select
        Return GdiHandles.AddHandle(p)
    End Function

    ' mDrawPicture.vb:346
    Public Function CreateDIBSection(ByVal hdc As IntPtr, ByRef pbmi As BITMAPINFO, ByVal iUsage As Int32, ByRef ppvBits As Int32, ByVal hSection As Int32, ByVal dwOffset As Integer) As Int32
        Dim hd = pbmi.bmiHeader
        If hd.biWidth <= 0 OrElse hd.biHeight = 0 Then Return 0
        Dim bmp = DibSection.Create(hd.biWidth, hd.biHeight, hd.biBitCount, ppvBits)
        If hd.biXPelsPerMeter > 0 AndAlso hd.biYPelsPerMeter > 0 Then bmp.SetResolution(hd.biXPelsPerMeter, hd.biYPelsPerMeter)
        If hd.biBitCount <= 8 AndAlso iUsage = DIB_RGB_COLORS AndAlso pbmi.bmiColors IsNot Nothing Then
            SetPalette(bmp, 0, pbmi.bmiColors)
        End If
        Return GdiHandles.AddHandle(bmp)
    End Function

    Private Sub SetPalette(ByVal bmp As Bitmap, ByVal start As Integer, ByVal colors() As RGBQUAD)
        Dim pal = bmp.Palette
        For i = 0 To Math.Min(colors.Length, pal.Entries.Length - start) - 1
            pal.Entries(start + i) = Color.FromArgb(colors(i).rgbRed, colors(i).rgbGreen, colors(i).rgbBlue)
        Next
        bmp.Palette = pal
    End Sub

    ' mDrawPicture.vb:348
    Public Function CreateSolidBrush(ByVal crColor As Integer) As Integer
        Return GdiHandles.AddHandle(New SolidBrush(cPublicVar.ToColor(crColor)))
    End Function

    ' mDrawPicture.vb:349
    Public Function BitBlt(ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
        Return BltCore(hDestDC, x, y, nWidth, nHeight, hSrcDC, xSrc, ySrc, nWidth, nHeight, dwRop)
    End Function

    ' mDrawPicture.vb:353
    Public Function PatBlt(ByVal hdc As Integer, ByVal nXLeft As Integer, ByVal nYLeft As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal dwRop As Integer) As Integer
        Dim dc = DCOf(hdc)
        If dc Is Nothing Then Return 0
        Dim g = dc.Surface()
        If g Is Nothing Then Return 0
        Dim r As New Rectangle(nXLeft, nYLeft, nWidth, nHeight)
        Select Case dwRop
            Case &HFF0062 : g.FillRectangle(Brushes.White, r)  ' WHITENESS
            Case &H42 : g.FillRectangle(Brushes.Black, r)      ' BLACKNESS
            ' Every other raster operation fills with the DC's brush, unlike GDI, where, for
            ' example, DSTINVERT and PATINVERT invert.
            Case Else : g.FillRectangle(dc.Brush, r)           ' PATCOPY
        End Select
        Return 1
    End Function

    ' mDrawPicture.vb:355
    Public Function CreateFont(ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fwUnderline As Integer, ByVal fdwStrinkeOut As Integer, ByVal CharSet As Integer, ByVal OutputPrecision As Integer, ByVal ClipPrecision As Integer, ByVal Quality As Integer, ByVal fdwPitchAndFamily As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpszFace As String) As Integer
        Dim style = FontStyle.Regular
        If fnWeight >= 600 Then style = style Or FontStyle.Bold
        If fdwItalic <> 0 Then style = style Or FontStyle.Italic
        If fwUnderline <> 0 Then style = style Or FontStyle.Underline
        If fdwStrinkeOut <> 0 Then style = style Or FontStyle.Strikeout
        ' The sign of nHeight is dropped, so cell height (positive) and character height
        ' (negative) both give a pixel em size, unlike GDI; nWidth and escapement are ignored.
        Dim size = Math.Max(1, Math.Abs(nHeight))
        Return GdiHandles.AddHandle(New Font(If(String.IsNullOrEmpty(lpszFace), SystemFonts.DefaultFont.Name, lpszFace), size, style, GraphicsUnit.Pixel))
    End Function

    ' mDrawPicture.vb:356
    Public Function SetTextColor(ByVal hdc As Integer, ByVal crColor As Integer) As Integer
        Dim dc = DCOf(hdc)
        If dc Is Nothing Then Return &HFFFFFFFF
        Dim old = ColorTranslator.ToWin32(dc.TextColor)
        dc.TextColor = cPublicVar.ToColor(crColor)
        Return old
    End Function

    ' mDrawPicture.vb:357
    Public Function SetBkMode(ByVal hdc As Integer, ByVal iBkMode As Integer) As Integer
        Dim dc = DCOf(hdc)
        If dc Is Nothing Then Return 0
        Dim old = dc.BackMode
        dc.BackMode = iBkMode
        Return old
    End Function

    ' mDrawPicture.vb:360
    Public Function SetMapMode(ByVal hdc As Integer, ByVal nMapMode As Integer) As Integer
        ' Only MM_TEXT (one unit a pixel) is asked for, which is what System.Drawing draws in.
        Return If(DCOf(hdc) Is Nothing, 0, 1)
    End Function

    ' mDrawPicture.vb:395
    Public Function SetDIBColorTable(ByVal hdc As Integer, ByVal uStartIndex As Integer, ByVal cEntries As Integer, ByRef pColors As RGBQUAD) As Integer
        ' The caller passes the first element of its palette array ByRef; the colours that follow
        ' it are read from the same reference.
        Dim dc = DCOf(hdc)
        If dc Is Nothing OrElse dc.SelectedBitmap Is Nothing OrElse Image.GetPixelFormatSize(dc.SelectedBitmap.PixelFormat) > 8 Then Return 0
        Dim colors(cEntries - 1) As RGBQUAD
        For i = 0 To cEntries - 1
            colors(i) = Runtime.CompilerServices.Unsafe.Add(pColors, i)
        Next
        SetPalette(dc.SelectedBitmap, uStartIndex, colors)
        Return 1
    End Function
End Module
