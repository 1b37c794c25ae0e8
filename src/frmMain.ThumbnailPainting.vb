' Draws the picture panel's thumbnail grid of folder and file entries, and rebuilds that grid when
' the thumbnail size changes. Visible slot i sits in column i Mod m_colConst and row i \
' m_colConst; adding m_PicRow * m_colConst gives the absolute index, which Q maps to the
' ThumbBitmap, ThumbFileName and ThumbGPS entries. ThumbNailRefreshFromOffScreen composes a frame
' in an off-screen DIB and copies it to the screen in one blit. It paints each image with
' PicturePaint and each caption with LabelPaint, whites out unused slots, then adds selection
' frames with DrawThumbNailSelectedLine. enLargement sets FlagPaint so the Paint handler draws
' nothing during the rebuild, regenerates all bitmaps at the new size (optionally writing a
' catalog file), and clears the flags at the end.
Imports System.Runtime.InteropServices
Imports Sky_eye.mDrawPicture
Imports Sky_eye.mPrintPreview
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blocks for the given number of seconds but keeps the UI alive: a waitable timer counts down
    ''' while window messages are still pumped.
    ''' </summary>
    Private Sub Wait(ByVal lNumberOfSeconds As Integer)
        Dim ft As FILETIME
        Dim hTimer As Integer
        Dim lResult As Integer
        Dim lTemp As Double
        Dim lRadix As Double
        Dim lMicroSeconds As Double

        ' The timer is named after the assembly, so every call opens the same named kernel object;
        ' -1 makes it a manual-reset timer, which stays signalled once it fires.
        hTimer = CreateWaitableTimer(0, -1, My.Application.Info.AssemblyName & "Timer")
        ' Unless creation reported error 183, the timer is first armed with the 64-bit value -1
        ' (both halves all ones), a relative due time of one 100-nanosecond tick, before the real
        ' due time is set below.
        If Err.LastDllError <> 183 Then
            ft.dwLowDateTime = -1
            ft.dwHighDateTime = -1
            SetWaitableTimer(hTimer, ft, 0, 0, 0, 0)
        End If

        ' A negative 64-bit due time means "relative to now". It has to be split into two signed
        ' 32-bit halves, and 2^32 is the weight of the high half.
        lRadix = 2 ^ 32
        ' Seconds are converted to 100-nanosecond ticks, the unit SetWaitableTimer uses: 1 second
        ' gives 10,000,000.
        lMicroSeconds = lNumberOfSeconds * 1000.0 * 10000.0
        ' For 1 second, 10,000,000 / 2^32 is about 0.0023, which CInt rounds to 0, so the high
        ' half is -1 and the low half comes out as -10,000,000; together they form the 64-bit
        ' value -10,000,000.
        ft.dwHighDateTime = -CInt(lMicroSeconds / lRadix) - 1
        lTemp = -(lRadix * (lMicroSeconds / lRadix - Fix(lMicroSeconds / lRadix)))
        ' When the low part falls below the signed 32-bit range, it wraps by 2^32 and the high
        ' half takes the borrow back. For 300 seconds (3e9 ticks), CInt rounds 0.698 up to 1,
        ' giving a high half of -2 and a low part of -3e9; the fix gives a low half of
        ' 1,294,967,296 and a high half of -1, which again encodes -3e9.
        If lTemp < -2 ^ 31 Then
            lTemp = lRadix + lTemp
            ft.dwHighDateTime = ft.dwHighDateTime + 1
        End If
        ft.dwLowDateTime = lTemp

        SetWaitableTimer(hTimer, ft, 0, 0, 0, 0)

        ' Each wake-up is caused by input, the timer, or a timeout of 65535 ms. DoEvents handles
        ' any pending messages, and the loop ends only when the timer handle itself signalled.
        Do
            lResult = MsgWaitForMultipleObjects(1, hTimer, False, _
                                                        65535, _
                                                        QS_ALLINPUT)
            System.Windows.Forms.Application.DoEvents()

        Loop While lResult <> WAIT_OBJECT_0
        CloseHandle(hTimer)


    End Sub
    ''' <summary>
    ''' While enLargement is rebuilding (FlagPaint True), paint requests are ignored so that
    ''' half-built arrays are never drawn.
    ''' </summary>
    Private Sub PicPanel_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PicPanel.Paint
        If FlagPaint Then
            Exit Sub
        End If
        ThumbNailRefreshFromOffScreen(e.Graphics)
    End Sub

    ''' <summary>
    ''' Draws 3-pixel frames around selected thumbnails on the given DC. Frames from the previous
    ''' selection are first overdrawn in white, then the current selection is framed in blue.
    ''' </summary>
    Private Sub DrawThumbNailSelectedLine(ByVal pHDC As Integer)
        Dim i As Integer
        Dim dx As Integer
        Dim dy As Integer
        Dim tmpIndex As Int16
        Dim tmpPoint As Point
        Dim hPen As Integer
        Dim hPenOld As Integer
        Dim InitIndex As Integer

        InitIndex = intFolderKen
        ' Old selections are placed using Oldm_PicRow through GetOldRealIndex, so a frame drawn
        ' before a scroll is erased where it actually was. Old entries are used as absolute
        ' indexes as they are, while current entries get intFolderKen added.
        If OldPicNumStorage IsNot Nothing AndAlso OldSelectedTotalNum <> 0 Then
            hPen = CreatePen(0, 3, RGB(255, 255, 255))
            hPenOld = SelectObject(pHDC, hPen)
            For i = 1 To OldSelectedTotalNum
                tmpIndex = GetOldRealIndex(OldPicNumStorage(i))
                If tmpIndex <> -1 Then
                    ' Slot to pixel: with m_colConst = 5, MyW = 107 and HBT = 5, slot 7 is column
                    ' 2, row 1, so x = 2 * 112 + 5 = 229 and y = totalBT + VBT.
                    dx = tmpIndex Mod m_colConst
                    dy = tmpIndex \ m_colConst
                    dx = dx * (MyW + HBT) + HBT
                    dy = dy * totalBT + VBT
                    ' The frame is traced 3 pixels outside the MyW x MyH image so the pen does not
                    ' cover the picture.
                    MoveToEx(pHDC, dx - 3, dy - 3, tmpPoint)
                    LineTo(pHDC, dx + MyW + 2, dy - 3)
                    LineTo(pHDC, dx + MyW + 2, dy + MyH + 3)
                    LineTo(pHDC, dx - 3, dy + MyH + 3)
                    LineTo(pHDC, dx - 3, dy - 3)
                End If
            Next i
            SelectObject(pHDC, hPenOld)
            DeleteObject(hPen)
        End If
        If PicNumStorage Is Nothing Then
            Exit Sub
        End If
        ' With no current selection, only the erase pass above runs.
        If FlagThumbnailSelected = False Then
            Exit Sub
        End If
        hPen = CreatePen(0, 3, RGB(0, 0, 255))
        hPenOld = SelectObject(pHDC, hPen)
        For i = 1 To SelectedTotalNum
            ' PicNumStorage is read from index 1 to SelectedTotalNum; each entry is shifted past
            ' the folder entries before being mapped to a visible slot.
            tmpIndex = GetRealIndex(PicNumStorage(i) + InitIndex)
            If tmpIndex <> -1 Then
                dx = tmpIndex Mod m_colConst
                dy = tmpIndex \ m_colConst
                dx = dx * (MyW + HBT) + HBT
                dy = dy * totalBT + VBT
                MoveToEx(pHDC, dx - 3, dy - 3, tmpPoint)
                LineTo(pHDC, dx + MyW + 2, dy - 3)
                LineTo(pHDC, dx + MyW + 2, dy + MyH + 3)
                LineTo(pHDC, dx - 3, dy + MyH + 3)
                LineTo(pHDC, dx - 3, dy - 3)
            End If
        Next i
        SelectObject(pHDC, hPenOld)
        DeleteObject(hPen)
    End Sub

    ''' <summary>
    ''' Hit test for a click. It returns the absolute index of the thumbnail image under (x, y), or
    ''' -1. The caption area below each image is not part of the tested rectangle.
    ''' </summary>
    Private Function GetIndex(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer
        Dim dx, dy As Integer
        Dim rcThumbFile As RECTEx
        Dim tmpIndex As Integer
        tmpIndex = -1
        For i = 0 To intThumbKen - 1
            dx = i Mod m_colConst
            dy = i \ m_colConst
            dx = dx * (MyW + HBT) + HBT
            dy = dy * totalBT + VBT
            Call SetRect(rcThumbFile, dx, dy, dx + MyW, dy + MyH)
            ' Slots past the last item (absolute index >= intTotalKen) are ignored, even when the
            ' point falls inside their rectangle.
            If (i + m_PicRow * m_colConst < intTotalKen) AndAlso (PtInRect(rcThumbFile, x, y) <> 0) Then
                tmpIndex = i + m_PicRow * m_colConst
                Exit For
            End If
        Next i
        Return tmpIndex
    End Function
    ''' <summary>
    ''' Inverse lookup of Q. It scans positions linearly and returns the first position that holds
    ''' Index.
    ''' </summary>
    Private Function ArcQ(ByVal Index As Integer) As Integer
        Dim i As Integer
        For i = 0 To intTotalKen - 1
            If Index = Q(i) Then
                Return i
            End If
        Next i
    End Function
    ''' <summary>
    ''' Converts an absolute index to a visible slot for the current scroll row. With m_colConst =
    ''' 5, m_PicRow = 3 and intThumbKen = 20, index 17 gives slot 2, while indexes 14 and 35 give
    ''' -1.
    ''' </summary>
    Private Function GetRealIndex(ByVal Index As Integer) As Integer
        If ((Index - m_PicRow * m_colConst) >= 0) And ((Index - m_PicRow * m_colConst) <= intThumbKen - 1) Then
            Return Index - m_PicRow * m_colConst
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Same conversion using Oldm_PicRow, the scroll row at which the previous selection frames
    ''' were drawn.
    ''' </summary>
    Private Function GetOldRealIndex(ByVal Index As Integer) As Integer
        If ((Index - Oldm_PicRow * m_colConst) >= 0) And ((Index - Oldm_PicRow * m_colConst) <= intThumbKen - 1) Then
            Return Index - Oldm_PicRow * m_colConst
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Each wheel notch scrolls three rows (3 * totalBT pixels). Nothing happens while the
    ''' scrollbar is hidden.
    ''' </summary>
    Private Sub PicPanel_MouseWheel(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PicPanel.MouseWheel
        Try
            With VScroll1
                If Not .Visible Then
                    Exit Sub
                End If
                ' A positive Delta scrolls toward the top and is clamped at 0.
                If e.Delta > 0 Then
                    '==========MouseWeel BACK==========
                    If .Value - totalBT * 3 >= 0 Then
                        .Value -= totalBT * 3
                    Else
                        .Value = 0
                    End If
                Else
                    '==========MouseWeel FORWARD==========
                    If .Value + totalBT * 3 < .Maximum - 500 + 1 Then
                        .Value += totalBT * 3
                    Else
                        .Value = .Maximum - 500 + 1
                    End If
                End If
            End With
        Catch
            ' If assigning Value threw, the scrollbar is set to the matching end of its range
            ' instead.
            If e.Delta > 0 Then
                '==========MouseWeel BACK==========
                VScroll1.Value = 0
            Else
                '==========MouseWeel FORWARD==========
                VScroll1.Value = VScroll1.Maximum - 500 + 1
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Renders the whole visible grid into a panel-sized 32-bit memory bitmap, then copies it to
    ''' the panel with one BitBlt so the screen never shows a partly drawn frame. It does nothing
    ''' until ThumbBitmap exists.
    ''' </summary>
    Public Sub ThumbNailRefreshFromOffScreen(ByVal g As Graphics)
        Dim i As Integer
        Dim intTotal As Integer
        Dim totalIndex As Integer
        Dim dx As Integer
        Dim dy As Integer
        Dim MyBI As BITMAPINFO

        If ThumbBitmap Is Nothing Then
            Exit Sub
        End If
        ' From here on, a failing step does not abort the paint; execution continues with the next
        ' statement.
        On Error Resume Next
        Dim width As Integer = PicPanel.ClientRectangle.Width
        Dim height As Integer = PicPanel.ClientRectangle.Height
        Dim myZoomFactorY As Single
        Dim hDC As Integer
        Dim hBitMap As Integer
        Dim lpBits As Integer
        Dim hdcMemory As Integer
        Dim hBitMapOld As Integer
        Dim WorkI As Integer
        Dim blankIndex As Integer
        ' The zoom factor is device pixels per point, e.g. 96 dpi / 72 = 1.333; it scales the font
        ' and is passed on to LabelPaint.
        myZoomFactorY = g.DpiY / 72.0F
        hDC = GdiHandles.HdcFromGraphics(g)
        MyBI.Initialize()
        With MyBI.bmiHeader
            .biSize = Marshal.SizeOf(MyBI.bmiHeader)
            .biBitCount = 32
            ' A positive height makes a bottom-up DIB. BitBlt still maps it upright, so the
            ' drawing coordinates stay top-down.
            .biHeight = height
            .biWidth = width
            .biPlanes = 1
            .biCompression = 0
        End With
        hBitMap = CreateDIBSection(hDC, MyBI, DIB_RGB_COLORS, lpBits, 0, 0)
        ' If the DIB cannot be created, the device context taken from g is handed back before
        ' returning, leaving g usable.
        If hBitMap = 0 Then
            GdiHandles.ReleaseHdcOf(g, hDC)
            Exit Sub
        End If
        hdcMemory = CreateCompatibleDC(hDC)
        hBitMapOld = SelectObject(hdcMemory, hBitMap)
        ' The frame starts all white, so anything not drawn below stays background colour.
        PatBlt(hdcMemory, 0, 0, width, height, WHITENESS)
        ' Works out how many slot positions at the end have no item. With 5 columns and 4 visible
        ' rows, WorkI starts as 20; with intThumbKen = 20, intTotalKen = 33 and m_PicRow = 3,
        ' totalIndex = 33 - 15 = 18 and WorkI becomes -2. Items are drawn in slots 0 to 17, and
        ' slots 18 and 19 are blanked.
        WorkI = m_colConst * RetThumbNailVisibleRow()
        ' blankIndex makes up for intThumbKen being smaller than the grid capacity. For example,
        ' with intThumbKen = 15, capacity 20 and 12 items, WorkI = 17 - 20 = -3, so slots 12 to 14
        ' are blanked.
        If intThumbKen < WorkI Then
            blankIndex = WorkI - intThumbKen
        Else
            blankIndex = 0
        End If
        intTotal = intTotalKen
        totalIndex = intTotal + blankIndex - m_PicRow * m_colConst
        WorkI = totalIndex - WorkI
        ' WorkI is kept at 0 or below, so the draw loop never goes past intThumbKen - 1 when more
        ' items remain below the view.
        If WorkI >= 0 Then
            WorkI = 0
        End If
        Dim strName As String
        Dim iPoint As Integer
        Dim fweight As Integer
        Dim mFontHandle1 As Integer
        Dim mFontHandle1Old As Integer
        strName = "MS UI Gothic"
        iPoint = 9
        fweight = 400
        Dim tmpSingle As Single
        ' Font height in pixels is 9 points times the zoom factor, e.g. 12 at 96 dpi. The font is
        ' selected once here so every LabelPaint call in the loop uses it.
        tmpSingle = iPoint * myZoomFactorY
        mFontHandle1 = CreateFont(tmpSingle, 0, 0, 0, fweight, 0, 0, 0, _
                                 1, OUT_DEFAULT_PRECIS, _
                                 CLIP_DEFAULT_PRECIS, 0, _
                                 0, strName)
        mFontHandle1Old = SelectObject(hdcMemory, mFontHandle1)
        For i = 0 To intThumbKen - 1 + WorkI
            totalIndex = i + m_PicRow * m_colConst
            dx = i Mod m_colConst
            dy = i \ m_colConst
            dx = dx * (MyW + HBT) + HBT
            dy = dy * totalBT + VBT
            If totalIndex <= intTotalKen - 1 Then
                ' Q maps the display position to the item's storage index, so the bitmap, the file
                ' name and the GPS flag all come from the same item.
                PicturePaint(hdcMemory, ThumbBitmap(Q(totalIndex)), dx, dy, Q(totalIndex))
                dy = dy + MyH + LBT
                LabelPaint(hdcMemory, i, ThumbFileName(Q(totalIndex)), dx, dy, myZoomFactorY)
            End If
        Next i
        ' The original font is restored before the created one is deleted, so the DC never holds a
        ' deleted font.
        SelectObject(hdcMemory, mFontHandle1Old)
        DeleteObject(mFontHandle1)
        With g
            ' Whites out the image and caption areas of the trailing slots counted by WorkI. The i
            ' >= 0 test skips negative slots when WorkI is below -intThumbKen.
            For i = intThumbKen + WorkI To intThumbKen - 1
                If i >= 0 Then
                    totalIndex = i + m_PicRow * m_colConst
                    dx = i Mod m_colConst
                    dy = i \ m_colConst
                    dx = dx * (MyW + HBT) + HBT
                    dy = dy * totalBT + VBT
                    PatBlt(hdcMemory, dx, dy, MyW, MyH, WHITENESS)
                    dy = dy + MyH + LBT
                    PatBlt(hdcMemory, dx, dy, MyW, MyLH, WHITENESS)
                End If
            Next i
        End With
        ' Frames are drawn last so they sit on top of the pictures and captions.
        DrawThumbNailSelectedLine(hdcMemory)
        SetStretchBltMode(hDC, COLORONCOLOR)
        BitBlt(hDC, 0, 0, width, height, hdcMemory, 0, 0, SRCCOPY)
        ' The bitmap is deselected before the memory DC and the bitmap are deleted, and the screen
        ' DC is handed back last.
        SelectObject(hdcMemory, hBitMapOld)
        DeleteDC(hdcMemory)
        DeleteObject(hBitMap)
        GdiHandles.ReleaseHdcOf(g, hDC)
    End Sub

    ''' <summary>
    ''' Unbuffered variant of the grid paint: the same slot and blank-slot logic draws straight onto
    ''' g's device context. It uses cPublicVar.CPointToPixelY as the caption scale and selects no
    ''' font of its own.
    ''' </summary>
    Private Sub ThumbNailRefresh(ByVal g As Graphics)
        Dim i As Integer
        Dim intTotal As Integer
        Dim totalIndex As Integer
        Dim dx As Integer
        Dim dy As Integer

        If ThumbBitmap Is Nothing Then
            Exit Sub
        End If
        Dim WorkI As Integer
        Dim blankIndex As Integer
        WorkI = m_colConst * RetThumbNailVisibleRow()
        If intThumbKen < WorkI Then
            blankIndex = WorkI - intThumbKen
        Else
            blankIndex = 0
        End If
        intTotal = intTotalKen
        totalIndex = intTotal + blankIndex - m_PicRow * m_colConst
        WorkI = totalIndex - WorkI
        If WorkI >= 0 Then
            WorkI = 0
        End If
        With g
            Dim hDC As Integer
            hDC = .HdcFromGraphics()
            For i = 0 To intThumbKen - 1 + WorkI
                totalIndex = i + m_PicRow * m_colConst
                dx = i Mod m_colConst
                dy = i \ m_colConst
                dx = dx * (MyW + HBT) + HBT
                dy = dy * totalBT + VBT
                If totalIndex <= intTotalKen - 1 Then
                    PicturePaint(hDC, ThumbBitmap(Q(totalIndex)), dx, dy, Q(totalIndex))
                    dy = dy + MyH + LBT
                    LabelPaint(hDC, i, ThumbFileName(Q(totalIndex)), dx, dy, cPublicVar.CPointToPixelY)
                End If
            Next i
            For i = intThumbKen + WorkI To intThumbKen - 1
                If i >= 0 Then
                    dx = i Mod m_colConst
                    dy = i \ m_colConst
                    dx = dx * (MyW + HBT) + HBT
                    dy = dy * totalBT + VBT
                    PatBlt(hDC, dx, dy, MyW, MyH, WHITENESS)
                    dy = dy + MyH + LBT
                    PatBlt(hDC, dx, dy, MyW, MyLH, WHITENESS)
                End If
            Next i
            DrawThumbNailSelectedLine(hDC)
            .ReleaseHdcOf(hDC)
        End With
    End Sub

    ''' <summary>
    ''' Copies one thumbnail into its slot at (dx, dy). tmpIndex is the item's storage index, as
    ''' used in ThumbGPS.
    ''' </summary>
    Private Sub PicturePaint(ByVal pHDC As Integer, ByVal hBitmap As Integer, ByVal dx As Integer, _
                             ByVal dy As Integer, ByVal tmpIndex As Integer)
        Dim hDC As Integer
        Dim hBitmapOld As Integer
        ' A zero handle means no thumbnail exists yet, so the shared NoImagehBitmap placeholder is
        ' drawn instead.
        If hBitmap = 0 Then
            hBitmap = NoImagehBitmap
        End If
        hDC = CreateCompatibleDC(pHDC)
        hBitmapOld = SelectObject(hDC, hBitmap)
        SetStretchBltMode(pHDC, COLORONCOLOR)
        ' BitBlt does not scale, so only the top-left MyW x MyH pixels of the source appear;
        ' thumbnails are expected to be generated at that size already.
        BitBlt(pHDC, dx, dy, MyW, MyH, hDC, 0, 0, SRCCOPY)
        SelectObject(hDC, hBitmapOld)
        DeleteDC(hDC)
        ' A MaxStep-square marker goes at the slot's bottom-left corner only when markers are
        ' enabled and the item has GPS data.
        If FlagGPSTempMarker = False Then
            Exit Sub
        End If
        If ThumbGPS(tmpIndex) = False Then
            Exit Sub
        End If

        hDC = CreateCompatibleDC(pHDC)
        hBitmapOld = SelectObject(hDC, hGPSMarkerBitmap)
        BitBlt(pHDC, dx, dy + MyH - MaxStep, MaxStep, MaxStep, hDC, 0, 0, SRCCOPY)
        SelectObject(hDC, hBitmapOld)
        DeleteDC(hDC)
    End Sub

    ''' <summary>
    ''' Paints one caption box of MyW x MyLH under a thumbnail. The colours show whether the slot
    ''' holds a selected picture, a selected folder name, or neither. RealIndex is the visible slot
    ''' number.
    ''' </summary>
    Private Sub LabelPaint(ByVal pHDC As Integer, ByVal RealIndex As Integer, ByVal strText As String, _
                           ByVal dx As Integer, ByVal dy As Integer, ByVal CPointToPixelY As Single)
        Dim i As Integer
        Dim tmpPicNum As Integer
        Dim tmpSelect As Boolean
        Dim FlagLabelSelected As Boolean
        Dim TargetBrush As Integer
        Dim TargetTextColor As Integer
        Dim hLabelBrush As Integer
        Dim rc As RECTEx
        Dim hBrushOld As Integer
        Dim InitIndex As Integer
        Dim iPoint1 As Integer
        Dim tmpRc1 As RECTEx
        Dim tmpRc2 As RECTEx
        Dim tmpIndex As Integer
        Dim tmpString As String
        Dim tmpTop As Integer


        tmpSelect = False
        FlagLabelSelected = False
        InitIndex = intFolderKen
        ' A Nothing caption draws nothing, leaving whatever background is already there.
        If strText Is Nothing Then
            Exit Sub
        End If
        ' Each & is doubled so the text drawing shows a literal ampersand instead of treating it
        ' as an underline prefix.
        strText = strText.Replace("&", "&&")
        ' An empty caption is whited out and edged here and then still goes through the normal
        ' paint below.
        If strText.Equals(String.Empty) = True Then
            TargetBrush = CreateSolidBrush(RGB(255, 255, 255))
            hBrushOld = SelectObject(pHDC, TargetBrush)
            PatBlt(pHDC, dx, dy, MyW, MyLH, WHITENESS)
            SelectObject(pHDC, hBrushOld)
            DeleteObject(TargetBrush)
            Call SetRect(rc, dx, dy, dx + MyW, dy + MyLH)
            DrawEdge(pHDC, rc, MaxStep, 15)
        End If
        ' The slot is selected when any selected entry, shifted past the folders and by the scroll
        ' offset, lands on this slot.
        For i = 1 To SelectedTotalNum
            tmpPicNum = (PicNumStorage(i) + InitIndex)
            If RealIndex = (tmpPicNum - m_PicRow * m_colConst) Then
                tmpSelect = True
                Exit For
            End If

        Next i
        ' A selected folder name gets a lighter blue. The picture-selection test below overrides
        ' it with pure blue when both apply.
        If (FlagFolderLabelNameSelected = True) Then
            If (RealIndex = (FolderLabelNameIndex - m_PicRow * m_colConst)) Then
                TargetBrush = RGB(91, 91, 255)
                TargetTextColor = RGB(255, 255, 255)
                FlagLabelSelected = True
            End If
        End If
        If (tmpSelect = True) Then
            TargetBrush = RGB(0, 0, 255)
            TargetTextColor = RGB(255, 255, 255)
        ElseIf (FlagLabelSelected = False) Then
            TargetBrush = RGB(255, 255, 255)
            TargetTextColor = RGB(0, 0, 0)
        End If
        ' TargetBrush holds a colour value, not a brush, until a solid brush is created from it
        ' here.
        hLabelBrush = CreateSolidBrush(TargetBrush)
        hBrushOld = SelectObject(pHDC, hLabelBrush)
        PatBlt(pHDC, dx, dy, MyW, MyLH, PATCOPY)
        SelectObject(pHDC, hBrushOld)
        DeleteObject(hLabelBrush)

        Call SetRect(rc, dx, dy, dx + MyW, dy + MyLH)
        CopyRect(tmpRc1, rc)
        Call CopyRect(tmpRc2, rc)
        tmpIndex = -1
        tmpString = strText
        tmpTop = DT_CENTER
        Call SetTextColor(pHDC, TargetTextColor)
        Call SetBkMode(pHDC, TRANSPARENT)
        Call SetMapMode(pHDC, MMETRIC.MM_TEXT)
        ' The DT_CALCRECT pass only measures: it shrinks tmpRc1 to the text's extent without
        ' drawing.
        DrawTextExLong(pHDC, tmpString, tmpIndex, tmpRc1, DT_CALCRECT, Nothing)
        ' Vertical centring: with a 20-pixel box and 12-pixel text the offset is 4. Text taller
        ' than the box gets no offset and is drawn from the top.
        iPoint1 = CInt(((tmpRc2.intBottom - tmpRc2.intTop) - (tmpRc1.intBottom - tmpRc1.intTop)) / 2)
        If iPoint1 > 0 Then
            OffsetRect(tmpRc2, 0, iPoint1)
        End If
        DrawTextExLong(pHDC, tmpString, tmpIndex, tmpRc2, tmpTop, Nothing)
        DrawEdge(pHDC, rc, MaxStep, 15)
    End Sub
    ''' <summary>
    ''' Frees every non-zero GDI bitmap in ThumbBitmap and then drops both arrays. Until they are
    ''' rebuilt, both paint routines return at once.
    ''' </summary>
    Private Sub DeleteThumbBitmap()
        Dim i As Integer
        On Error Resume Next
        If ThumbBitmap Is Nothing Then
            Exit Sub
        End If
        For i = 0 To ThumbBitmap.Length - 1
            If ThumbBitmap(i) <> 0 Then
                DeleteObject(ThumbBitmap(i))
                ' Zeroing each slot after deletion means that a handle is never deleted twice,
                ' even if the loop stops partway.
                ThumbBitmap(i) = 0
            End If
        Next i
        ThumbBitmap = Nothing
        ThumbFileName = Nothing
    End Sub
    ''' <summary>
    ''' Resets thumbnails to the base height of 80 and a 4:3 width, Int(106.67 + 0.5) = 107, and
    ''' clears the size step kept in cPublicVar.m_UDValue.
    ''' </summary>
    Private Sub SetInitialThumbNailSize()

        MyH0 = 80
        MyH = MyH0
        MyW = CInt(Int(MyH * 4 / 3 + 0.5))
        HBT = 5
        VBT = 7
        LBT = 7
        MyLH = FavoriteHeaderHeight
        ' totalBT is the vertical pitch of one grid row: gap, image, gap and caption. It is stored
        ' as a Short.
        totalBT = CShort(LBT + VBT + MyH + MyLH)
        cPublicVar.m_UDValue = 0

    End Sub
    ''' <summary>
    ''' Applies a size step relative to the base height. For tempValue = 2, MyH = 82 and MyW =
    ''' CInt(109.33 + 0.5) = 110, because CInt rounds 109.83 to the nearest integer.
    ''' </summary>
    Private Sub GetThumbNailSize(ByVal tempValue As Integer)
        MyH = MyH0 + tempValue
        MyW = CInt(MyH * 4 / 3 + 0.5)
        totalBT = CShort(VBT + MyH + LBT + MyLH)
    End Sub
    ''' <summary>
    ''' Rebuilds the whole thumbnail view at a new size. Painting is blocked, old bitmaps and PIDLs
    ''' are freed, folder entries are re-listed while the file order in Q is kept, an optional
    ''' catalog file is opened, bitmaps are regenerated, and then painting is allowed again.
    ''' </summary>
    Private Sub enLargement(ByVal tempValue As Integer)
        Dim i As Integer
        Dim n As Integer
        Dim intTotal As Integer
        Dim k As Single
        Dim strOutPath As String
        Dim j As Integer
        Dim myWidth As Object
        Dim myHeight As Object
        Dim GOR As Integer
        Dim strTermThumb As String
        Dim mg As Graphics
        Dim tmpBool As Boolean

        mg = PicPanel.CreateGraphics
        Try
            tmpBool = False
            ' Remembers whether the selected tree node is a WPD path; for such a source, bitmaps
            ' are always generated for every file below.
            If Tv1.SelectedNode IsNot Nothing AndAlso mWPD.IsWPD(CType(Tv1.SelectedNode.Tag, CShItem).Path) Then
                tmpBool = True
            End If

            Call MakeNoImagehBitmap()
            ThumbNailPictDeselect()
            ' FlagPaint stays True until the end, so Paint events in the meantime draw nothing.
            FlagDraw = True
            FlagPaint = True
            FlagThumbNailShowCompleted = False
            DeleteThumbBitmap()
            PicPanelClear()
            m_PicRow = 0
            Call CollectionPIDLFree()
            k = mg.DpiY / 72.0F
            strOutPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            ' Builds the thumbnail cache folder under the user's application data folder, adding a
            ' separator only when the path does not already end with one.
            If strOutPath.Substring(strOutPath.Length - 1, 1) <> strPathSeparatorChar Then
                strOutPath = strOutPath & strPathSeparatorChar
            End If
            strOutPath = strOutPath & "Sky-eye" & strPathSeparatorChar
            strTermThumb = strOutPath & "Thumb"
            ' A catalog file still open from a previous run is closed and deleted, and its table
            ' entry is rewritten using the number parsed from its file name.
            If FlagUseCatalog = True Then
                If emFlagCatalogOpen = True Then
                    If emFileHandle <> 0 Then
                        Call WriteCloseCatalogFile(emFileHandle)
                    End If
                    If IO.File.Exists(emCatalogFilePath) Then
                        IO.File.Delete(emCatalogFilePath)
                        Dim tmpString As String = Val(IO.Path.GetFileNameWithoutExtension(emCatalogFilePath)).ToString
                        CatalogTableReWrite((strTermThumb & strPathSeparatorChar & "CatalogTable.lst"), False, vbNullChar, tmpString)
                    End If
                    emFlagCatalogOpen = False
                    emFileHandle = 0
                End If
                Call CatalogFileUnMap()
            End If

            Call GetThumbNailSize(tempValue)
            With VScroll1
                .SmallChange = CInt(totalBT)
                ' Page scrolling moves whole rows: with totalBT = 114, 500 / 114 = 4.39 rounds to
                ' 4, giving 456 pixels.
                .LargeChange = totalBT * CInt(500 / totalBT)
            End With
            ' QEx keeps the order of the file entries that follow the folder entries, so it
            ' survives the folder list being rebuilt.
            ReDim QEx(intTotalKen - intFolderKen - 1)
            For i = intFolderKen To intTotalKen - 1
                QEx(i - intFolderKen) = Q(i)
            Next i

            ReDim Q(0)
            ReDim FolderInitQ(0)
            i = 0
            If FlagShowFolder AndAlso FlagRecycleBin = False Then
                ' The code then uses i as the new folder count. A failed folder search ends the
                ' rebuild here.
                If FolderSearch(i, m_Csh.PIDL, m_Csh.relPIDL, True) = False Then
                    Exit Sub
                End If
            End If

            intFolderKen = i
            j = intFileKen
            intTotalKen = intFolderKen + intFileKen
            intTotal = intTotalKen

            If j <> 0 Then
                ' Preserve keeps any entries that FolderSearch already filled for the folders.
                ReDim Preserve ThumbBitmap(intTotal - 1)
                ReDim Preserve ThumbFileName(intTotal - 1)
            End If
            ' When folders were listed, Q is grown with Preserve to keep their entries; otherwise
            ' it is recreated empty.
            If i <> 0 Then
                ReDim Preserve Q(intTotal - 1)
            Else
                ReDim Q(intTotal - 1)
            End If

            ' The saved file order is put back right after the new folder entries.
            For n = i To intTotal - 1
                Q(n) = QEx(n - i)
            Next n
            QEx = Nothing
            If cPublicVar.m_FlagThumbNailShowStepByStep = False Then
                With ProgressBar1
                    .Minimum = 0
                    .Maximum = intTotal
                    .Value = i
                    .Visible = True
                End With
            End If
            Call ArrangePanel(0)

            ' Folder thumbnails are shown right away, before the slower work of generating file
            ' bitmaps.
            If i >= 1 Then
                Using g As Graphics = PicPanel.CreateGraphics
                    ThumbNailRefreshFromOffScreen(g)
                End Using
            End If
            ' A catalog file is written only outside the recycle bin and when catalogs are
            ' enabled; otherwise emFlagCatalogOpen stays False.
            If FlagRecycleBin = False Then
                If FlagUseCatalog = True Then

                    myWidth = MyW
                    myHeight = MyH

                    If IO.Directory.Exists(strTermThumb) = False Then
                        Call IO.Directory.CreateDirectory(strTermThumb)
                    End If
                    GOR = 0
                    strTermThumb = strTermThumb & "\"
                    If IO.File.Exists(strTermThumb & "CatalogTable.lst") Then
                        GOR = CatalogTableCheck(strTermThumb & "CatalogTable.lst")
                        ' A table check result of 0 or less wipes every catalog file in the
                        ' folder.
                        If GOR <= 0 Then
                            Call DeleteAllCatalogFile(strTermThumb)
                        End If
                    End If
                    If IO.File.Exists(strTermThumb & "CatalogTable.lst") Then
                        Dim RowIndex As Integer
                        ' Looks up the current folder's row; a missing row gets a new number that
                        ' is appended to the table.
                        RowIndex = GetCatalogFileNum(strTermThumb & "CatalogTable.lst", mstrPath)
                        If RowIndex <= 0 Then
                            RowIndex = GetEntryNum(strTermThumb & "CatalogTable.lst")
                            If RowIndex = 0 Then
                                RowIndex = GOR + 1
                            End If
                            ' Catalog files are named by row number padded to seven digits, e.g.
                            ' row 12 becomes 0000012.phm.
                            emCatalogFilePath = strTermThumb & Format(RowIndex, "0000000") & ".phm"
                            Call AppendCatalogTable(strTermThumb & "CatalogTable.lst", mstrPath, RowIndex)
                            emFlagCatalogOpen = CBool(WriteOpenCatalogFile(emCatalogFilePath, mstrPath, _
                                                                           j, CInt(myWidth), CInt(myHeight), _
                                                                           emFileHandle))
                        Else
                            emCatalogFilePath = strTermThumb & Format(RowIndex, "0000000") & ".phm"
                            emFlagCatalogOpen = CBool(WriteOpenCatalogFile(emCatalogFilePath, mstrPath, _
                                                                            j, CInt(myWidth), CInt(myHeight), _
                                                                            emFileHandle))
                        End If
                    Else
                        ' No table means a fresh start: old catalog files are removed and a new
                        ' table is created for this path.
                        Call DeleteAllCatalogFile(strTermThumb)
                        emCatalogFilePath = strTermThumb & Format(GOR + 1, "0000000") & ".phm"
                        Call OpenCatalogTable(strTermThumb & "CatalogTable.lst", mstrPath)
                        emFlagCatalogOpen = CBool(WriteOpenCatalogFile(emCatalogFilePath, mstrPath, _
                                                                       j, CInt(myWidth), CInt(myHeight), _
                                                                       emFileHandle))
                    End If
                Else
                    emFlagCatalogOpen = False
                End If
            Else
                emFlagCatalogOpen = False
            End If

            Call SetThumbFileName()
            ' In step-by-step mode, only one screenful (intThumbKen items) is generated here;
            ' otherwise, and always for WPD sources, every file is generated.
            If tmpBool = False Then
                If cPublicVar.m_FlagThumbNailShowStepByStep = True Then
                    If SetThumbNailhBitmap(i, i + intThumbKen - 1, True, False, tmpBool, True) = False Then
                        Exit Sub
                    End If
                Else
                    If SetThumbNailhBitmap(i, i + intFileKen - 1, True, False, tmpBool, True) = False Then
                        Exit Sub
                    End If
                End If
            Else
                If SetThumbNailhBitmap(i, i + intFileKen - 1, True, False, tmpBool, True) = False Then
                    Exit Sub
                End If
            End If
            ' The catalog is unmapped and closed before the rebuild is marked complete and
            ' painting is allowed again.
            Call CatalogFileUnMap()
            If emFlagCatalogOpen = True Then
                Call WriteCloseCatalogFile(emFileHandle)
                emFlagCatalogOpen = False
                emFileHandle = 0
            End If
            PresentCatalogFilePath = emCatalogFilePath
            ProgressBar1.Value = 0
            FlagThumbNailShowCompleted = True
            FlagDraw = False
            FlagPaint = False
            Exit Sub
        Catch ex As Exception
            ' On any exception the same cleanup runs and the flags are cleared, but
            ' PresentCatalogFilePath is left unchanged.
            Call CatalogFileUnMap()
            If emFlagCatalogOpen = True Then
                Call WriteCloseCatalogFile(emFileHandle)
                emFlagCatalogOpen = False
                emFileHandle = 0
            End If
            ProgressBar1.Value = 0
            FlagThumbNailShowCompleted = True
            FlagDraw = False
            FlagPaint = False
            Exit Sub
        Finally
            ' The Graphics created at the start is disposed on every exit path, including the
            ' early Exit Sub returns.
            mg.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Frees every PIDL held in colPidlFQ and drops the collection; does nothing when no collection
    ''' exists.
    ''' </summary>
    Private Sub CollectionPIDLFree()
        Dim tmpPidl As IntPtr
        If colPidlFQ Is Nothing Then
            Exit Sub
        End If
        For Each tmpPidl In colPidlFQ
            Call FreePIDL(tmpPidl)
        Next
        colPidlFQ = Nothing

    End Sub
End Class
