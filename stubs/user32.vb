' Stand-in for user32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' Windows are the Windows Forms controls (Control.FromHandle), drawing goes through the device
' contexts of GdiHandles, waits through the framework, rectangles are worked on in place.

Partial Module mDrawPicture

    ' mDrawPicture.vb:318
    Public Function GetParent(ByVal hwnd As Integer) As Integer
        Dim c = Control.FromHandle(New IntPtr(hwnd))
        If c Is Nothing OrElse c.Parent Is Nothing Then Return 0
        Return c.Parent.Handle.ToInt32
    End Function

    ' mDrawPicture.vb:352
    Public Function DrawEdge(ByVal hdc As Integer, ByRef qrc As RECTEx, ByVal edge As Integer, ByVal grfFlags As Integer) As Integer
        Dim dc = DCOf(hdc)
        Dim g = If(dc Is Nothing, Nothing, dc.Surface())
        If g Is Nothing Then Return 0
        ' Border3DStyle and Border3DSide take the values of EDGE_* and BF_*.
        ControlPaint.DrawBorder3D(g, Rectangle.FromLTRB(qrc.intLeft, qrc.intTop, qrc.intRight, qrc.intBottom), CType(edge, Border3DStyle), CType(grfFlags And &HF, Border3DSide))
        Return 1
    End Function

    ' mDrawPicture.vb:354
    Public Function DrawTextExLong(ByVal hdc As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpchText As String, ByVal cchText As Integer, ByRef lprc As RECTEx, ByVal dwDTFormat As Integer, ByVal lpDTParams As Integer) As Integer
        Dim dc = DCOf(hdc)
        If dc Is Nothing OrElse lpchText Is Nothing Then Return 0
        If cchText >= 0 AndAlso cchText < lpchText.Length Then lpchText = lpchText.Substring(0, cchText)
        Dim rc = Rectangle.FromLTRB(lprc.intLeft, lprc.intTop, lprc.intRight, lprc.intBottom)
        Dim flags = TextFormatFlags.NoPrefix
        If (dwDTFormat And &H1) <> 0 Then flags = flags Or TextFormatFlags.HorizontalCenter
        If (dwDTFormat And &H2) <> 0 Then flags = flags Or TextFormatFlags.Right
        If (dwDTFormat And &H4) <> 0 Then flags = flags Or TextFormatFlags.VerticalCenter
        If (dwDTFormat And &H8) <> 0 Then flags = flags Or TextFormatFlags.Bottom
        If (dwDTFormat And &H10) <> 0 Then flags = flags Or TextFormatFlags.WordBreak
        If (dwDTFormat And &H20) <> 0 Then flags = flags Or TextFormatFlags.SingleLine
        If (dwDTFormat And &H100) <> 0 Then flags = flags Or TextFormatFlags.NoClipping
        Dim g = dc.Surface()
        If (dwDTFormat And &H400) <> 0 OrElse g Is Nothing Then     ' DT_CALCRECT
            Dim sz = TextRenderer.MeasureText(lpchText, dc.Font, New Size(If((dwDTFormat And &H10) <> 0, rc.Width, Integer.MaxValue), Integer.MaxValue), flags)
            lprc.intRight = lprc.intLeft + sz.Width
            lprc.intBottom = lprc.intTop + sz.Height
            Return sz.Height
        End If
        If dc.BackMode = 2 Then
            TextRenderer.DrawText(g, lpchText, dc.Font, rc, dc.TextColor, dc.BackColor, flags)
        Else
            TextRenderer.DrawText(g, lpchText, dc.Font, rc, dc.TextColor, flags)
        End If
        Return TextRenderer.MeasureText(lpchText, dc.Font, rc.Size, flags).Height
    End Function

    ' mDrawPicture.vb:380
    ''' <summary>
    ''' Waits for a waitable timer among pHandles (only the first is passed ByRef) or for the
    ''' time out. Windows Forms has no way to wait on its input queue, so the wait comes back in
    ''' short steps as "input pending" (nCount), and the callers pump the messages with DoEvents.
    ''' </summary>
    Public Function MsgWaitForMultipleObjects(ByVal nCount As Integer, ByRef pHandles As Integer, ByVal fWaitAll As Integer, ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
        If nCount > 0 AndAlso WaitForSingleObject(pHandles, 0) = 0 Then Return 0
        Dim stepMs = Math.Min(Math.Max(dwMilliseconds, 0), 10)
        Threading.Thread.Sleep(stepMs)
        If nCount > 0 AndAlso WaitForSingleObject(pHandles, 0) = 0 Then Return 0
        If dwMilliseconds <= stepMs Then Return 258   ' WAIT_TIMEOUT
        Return nCount
    End Function

    ' mDrawPicture.vb:391
    Public Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
        Select Case nIndex
            Case 0 : Return Screen.PrimaryScreen.Bounds.Width
            Case 1 : Return Screen.PrimaryScreen.Bounds.Height
            Case 2 : Return SystemInformation.VerticalScrollBarWidth
            Case 4 : Return SystemInformation.CaptionHeight
            Case 11 : Return SystemInformation.IconSize.Width
            Case 12 : Return SystemInformation.IconSize.Height
            Case 13, 14 : Return SystemInformation.CursorSize.Width
            Case 16 : Return SystemInformation.WorkingArea.Width
            Case 17 : Return SystemInformation.WorkingArea.Height
            Case 32 : Return SystemInformation.FrameBorderSize.Width
            Case 45, 46 : Return SystemInformation.Border3DSize.Width
        End Select
        Return 0
    End Function

    ' mDrawPicture.vb:392
    Public Function MessageBeep(ByVal uType As Integer) As Integer
        ' The sound device is not driven here: Mono's system sound player loops on a worker thread
        ' for ever when there is none, so the beep is left silent.
        Return 1
    End Function

    ' mDrawPicture.vb:393
    Public Function LockWindowUpdate(ByVal hWnd As Integer) As Integer
        ' Windows Forms draws a window only when it paints it; there is no lock to take.
        Return 1
    End Function

    ' mDrawPicture.vb:399
    Public Function FillRect(ByVal hdc As IntPtr, ByRef lpRect As RECTEx, ByVal hBrush As Integer) As Integer
        Dim dc = DCOf(hdc.ToInt32)
        Dim br = TryCast(GdiHandles.GetHandleObject(hBrush), Brush)
        Dim g = If(dc Is Nothing, Nothing, dc.Surface())
        If g Is Nothing OrElse br Is Nothing Then Return 0
        g.FillRectangle(br, Rectangle.FromLTRB(lpRect.intLeft, lpRect.intTop, lpRect.intRight, lpRect.intBottom))
        Return 1
    End Function

    ' mDrawPicture.vb:400
    Public Function SetRect(ByRef lpRect As RECTEx, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
        lpRect.intLeft = X1 : lpRect.intTop = Y1 : lpRect.intRight = X2 : lpRect.intBottom = Y2
        Return 1
    End Function

    ' mDrawPicture.vb:402
    Public Function OffsetRect(ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
        Return SetRect(lpRect, lpRect.intLeft + X, lpRect.intTop + Y, lpRect.intRight + X, lpRect.intBottom + Y)
    End Function

    ' mDrawPicture.vb:403
    Public Function CopyRect(ByRef lpDestRect As RECTEx, ByRef lpSourceRect As RECTEx) As Integer
        lpDestRect = lpSourceRect
        Return 1
    End Function

    ' mDrawPicture.vb:404
    Public Function PtInRect(ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
        Return If(X >= lpRect.intLeft AndAlso X < lpRect.intRight AndAlso Y >= lpRect.intTop AndAlso Y < lpRect.intBottom, 1, 0)
    End Function

    ' mDrawPicture.vb:435 (BFFM_SETSELECTIONW: SHBrowseForFolder's dialog takes the folder itself)
    Public Function SendMessageUnicode(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lParam As String) As Integer
        Return 0
    End Function
End Module

Partial Module mPrintPreview

    ' mPrintPreview.vb:54
    Public Function GetDesktopWindow() As Integer
        Return 0
    End Function

    ' mPrintPreview.vb:55
    ''' <summary>A DC on the window, or for the desktop (0) a DC that serves as the screen's reference.</summary>
    Public Function GetDC(ByVal hwnd As IntPtr) As Integer
        Dim c = Control.FromHandle(hwnd)
        Dim dc As New DeviceContext
        dc.Target = If(c Is Nothing, Graphics.FromImage(New Bitmap(1, 1)), c.CreateGraphics())
        Return GdiHandles.AddHandle(dc)
    End Function

    ' mPrintPreview.vb:56
    Public Function ReleaseDC(ByVal hwnd As Integer, ByVal hDC As Integer) As Integer
        Dim dc = TryCast(GdiHandles.RemoveHandle(hDC), DeviceContext)
        If dc Is Nothing Then Return 0
        dc.Target.Dispose()
        dc.Dispose()
        Return 1
    End Function
End Module

Partial Module mListViewCompare

    ' The bytes that the last LVM_GETITEMTEXT wrote (see MoveMemoryStr).
    Private LastItemText As Byte() = {}

    ' mListViewCompare.vb:131
    ''' <summary>
    ''' The list-view messages on the ListView itself: LVM_SETITEM keeps an item's lParam (in its
    ''' Tag), LVM_GETITEMTEXT gives a subitem's text as ANSI bytes, and the count of them.
    ''' </summary>
    Private Function SendMessageLVITEM(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As mListViewCompare.LVITEM) As Integer
        Dim lv = TryCast(Control.FromHandle(New IntPtr(hwnd)), ListView)
        If lv Is Nothing Then Return 0
        Select Case wMsg
            Case LVM_SETITEM
                If lParam.iItem < 0 OrElse lParam.iItem >= lv.Items.Count Then Return 0
                If (lParam.mask And LVIF_PARAM) <> 0 Then lv.Items(lParam.iItem).Tag = lParam.lParam
                If (lParam.mask And LVIF_TEXT) <> 0 Then Return 0
                Return 1
            Case LVM_GETITEMTEXT
                If wParam < 0 OrElse wParam >= lv.Items.Count Then Return 0
                Dim item = lv.Items(wParam)
                If lParam.iSubItem >= item.SubItems.Count Then Return 0
                Dim bytes = Text.Encoding.Default.GetBytes(item.SubItems(lParam.iSubItem).Text)
                LastItemText = bytes.Take(Math.Max(0, lParam.cchTextMax - 1)).ToArray()
                Return LastItemText.Length
        End Select
        Return 0
    End Function

    ' mListViewCompare.vb:136
    ''' <summary>
    ''' LVM_SORTITEMS: orders the items by the compare routine, which gets the lParam of two
    ''' items and wParam; equal items keep their order.
    ''' </summary>
    Private Function SendMessageDelegate(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As ListViewCompareProcDelegate) As Integer
        Dim lv = TryCast(Control.FromHandle(New IntPtr(hwnd)), ListView)
        If lv Is Nothing OrElse wMsg <> LVM_SORTITEMS OrElse lParam Is Nothing Then Return 0
        Dim items = lv.Items.Cast(Of ListViewItem).ToList()
        Dim order = items.OrderBy(Function(i) i, Comparer(Of ListViewItem).Create(
            Function(a, b) lParam(CInt(If(a.Tag, 0)), CInt(If(b.Tag, 0)), wParam))).ToArray()
        lv.BeginUpdate()
        lv.Items.Clear()
        lv.Items.AddRange(order)
        lv.EndUpdate()
        Return 1
    End Function
End Module
