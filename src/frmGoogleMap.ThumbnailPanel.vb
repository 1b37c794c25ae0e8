' Draws and drives the scrollable photo list beside the map and the toolbar and menu actions
' around it. Each visible row shows the photo's 1-based number, a scaled thumbnail, a block giving
' shooting date, latitude, longitude and direction, and the file name below. Rows are painted into
' a 32-bit DIB in a memory DC and then copied to the panel with one BitBlt. emPicRow (rows
' scrolled off the top), SelectedPicNum with FlagPicSelected, and the row pitch ThumbNailHeight +
' ThumbNailLabelHeight are shared by hit testing, painting and scrolling, so all three agree on
' which photo occupies each band. Up/Down keys and external calls move the selection, scroll it
' into view, repaint, and pan the map to the matching marker.
Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts rows that are even partly visible, rounding up. With a 500-pixel panel and a
    ''' 140-pixel pitch, 500/140 = 3.57 gives 4. A 420-pixel panel gives exactly 3 and stays 3.
    ''' </summary>
    Private Function RetThumbNailVisibleRow() As Integer
        'FlagPicSelectedに選択された写真を示し、SelectedPicNumは選択された写真の順番を示す
        'OffScreanImageに一度イメージを作り、それをスクリーンにコピーしています
        Dim tmpRow As Single
        Dim tmpIntegerRow As Integer

        ' Single division keeps the fraction, so the test below can detect a partial row.
        tmpRow = (Split1.Panel1.ClientRectangle.Height) / (ThumbNailHeight + ThumbNailLabelHeight)
        If (tmpRow <> Int(tmpRow)) Then
            tmpIntegerRow = Int(tmpRow) + 1
        Else
            tmpIntegerRow = Int(tmpRow)
        End If

        Return (tmpIntegerRow)
    End Function
    ''' <summary>
    ''' Hit-tests a point in Picpanel client coordinates against the full-width bands of the visible
    ''' rows and returns the 1-based photo number, or -1 when no band contains it. With emPicRow = 5
    ''' and pitch 140, photo 6 spans ThumbNailBT to ThumbNailBT+140, so y = ThumbNailBT+150 falls in
    ''' the next band and returns 7.
    ''' </summary>
    Private Function GetSelectedPicNum(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim i As Integer
        Dim p As Integer
        Dim lpRect As mPrintPreview.RECTEx
        Dim TempY As Integer
        Dim ThumbNailNum As Integer
        Dim ThumbNailEndNum As Integer

        ThumbNailNum = RetThumbNailVisibleRow()
        ' emPicRow counts rows scrolled past, so the first visible photo number is emPicRow + 1.
        ThumbNailEndNum = emPicRow + 1
        p = ThumbNailEndNum + ThumbNailNum

        ' Clamps to the last photo. With emTotalKen = 0 the loop never runs and the result is -1.
        If (p > emTotalKen) Then
            p = emTotalKen
        End If

        For i = ThumbNailEndNum To p
            TempY = (i - ThumbNailEndNum) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
            mDrawPicture.SetRect(lpRect, 0, TempY, Picpanel.ClientRectangle.Width, TempY + ThumbNailHeight + ThumbNailLabelHeight)
            If (mDrawPicture.PtInRect(lpRect, x, y) <> 0) Then
                GetSelectedPicNum = i
                Exit Function
            End If
        Next i

        GetSelectedPicNum = -1
    End Function
    ''' <summary>
    ''' Both the selected-row fill and its outline take this color, so they follow the system
    ''' highlight setting together.
    ''' </summary>
    Private Function GetSelectedColor() As Integer
        GetSelectedColor = FromColor(SystemColors.Highlight)
    End Function
    ''' <summary>
    ''' Fills the selected row's band in the highlight color. It must run before any row content is
    ''' drawn, because the text and images are then painted over the fill.
    ''' </summary>
    Private Sub DrawSelectedPicBackColor(ByVal hMemoryDCDest As Integer)
        Dim ThumbNailNum As Integer
        Dim SelectedPicTempNum As Integer
        Dim SelectedPicY As Integer
        Dim SelectedColor As Integer

        ThumbNailNum = RetThumbNailVisibleRow()
        SelectedColor = GetSelectedColor
        If FlagPicSelected = True Then
            ' Offset of the selection from the top of the window, 1-based. For example,
            ' SelectedPicNum 7 with emPicRow 5 gives 2, which puts the band at ThumbNailBT + 140
            ' for a 140 pitch.
            SelectedPicTempNum = SelectedPicNum - emPicRow
            If (SelectedPicTempNum < 0 Or SelectedPicTempNum > emPicRow + ThumbNailNum) Then
                Exit Sub
            End If
            SelectedPicY = (SelectedPicTempNum - 1) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
            mDrawPicture.myFillRectangle(hMemoryDCDest, 0, SelectedPicY, Picpanel.ClientRectangle.Width, ThumbNailHeight + ThumbNailLabelHeight, SelectedColor)
        End If
    End Sub
    ''' <summary>
    ''' Draws a 3-pixel outline 2 pixels inside the selected row's band. It is called after all rows
    ''' are painted so the frame sits on top of the thumbnail and text.
    ''' </summary>
    Private Sub DrawSelectedPicRectangle(ByVal hMemoryDCDest As Integer)
        Dim PicY As Integer
        Dim ThumbNailNum As Integer
        Dim SelectedPicTempNum As Integer
        Dim hPen1 As Integer
        Dim hPenOld1 As Integer
        Dim SelectedColor As Integer
        Dim OldPoint As Point
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim tmpScrollBarWidth As Integer

        ThumbNailNum = RetThumbNailVisibleRow()

        iWidth = 2
        iHeight = 2
        SelectedColor = GetSelectedColor
        If (FlagPicSelected = True) Then
            SelectedPicTempNum = SelectedPicNum - emPicRow
            If (SelectedPicTempNum < 0 Or SelectedPicTempNum > emPicRow + ThumbNailNum) Then
                Exit Sub
            End If
            ' When the scroll bar is shown, the right side of the frame is pulled in by its width
            ' so that side lands left of the bar.
            If Me.VScroll1.Visible = True Then
                tmpScrollBarWidth = Me.VScroll1.Width
            Else
                tmpScrollBarWidth = 0
            End If

            hPen1 = mDrawPicture.CreatePen(PS_SOLID, 3, SelectedColor)
            hPenOld1 = mDrawPicture.SelectObject(hMemoryDCDest, hPen1)
            PicY = (SelectedPicTempNum - 1) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
            mDrawPicture.MoveToEx(hMemoryDCDest, iWidth, PicY + iHeight, OldPoint)
            mDrawPicture.LineTo(hMemoryDCDest, Picpanel.ClientRectangle.Width - tmpScrollBarWidth - iWidth, PicY + iHeight)    '上の辺
            mDrawPicture.LineTo(hMemoryDCDest, Picpanel.ClientRectangle.Width - tmpScrollBarWidth - iWidth, PicY + ThumbNailHeight + ThumbNailLabelHeight - iHeight)    '右の辺
            mDrawPicture.LineTo(hMemoryDCDest, iWidth, PicY + ThumbNailHeight + ThumbNailLabelHeight - iHeight)    '下の辺
            mDrawPicture.LineTo(hMemoryDCDest, iWidth, PicY + iHeight)    '左の辺
            ' The previous pen goes back into the DC before the new pen is deleted, so the DC
            ' never holds a deleted pen.
            mDrawPicture.SelectObject(hMemoryDCDest, hPenOld1)
            mDrawPicture.DeleteObject(hPen1)
        End If
    End Sub
    ''' <summary>
    ''' Draws a 1-pixel white frame, treating lpRect's intRight and intBottom as sizes added to
    ''' intLeft/intTop, not as absolute edges. With Left 10, Top 20, Right 100 and Bottom 75, the
    ''' frame runs from (11,21) to (110,95).
    ''' </summary>
    Private Sub DrawPicRectangle(ByVal hMemoryDCDest As Integer, ByVal lpRect As mPrintPreview.RECTEx)
        Dim hPen1 As Integer
        Dim hPenOld1 As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim OldPoint As Point
        Dim TempLeft As Integer
        Dim TempTop As Integer

        iWidth = 1
        iHeight = 1
        hPen1 = mDrawPicture.CreatePen(PS_SOLID, 1, RGB(255, 255, 255))
        hPenOld1 = mDrawPicture.SelectObject(hMemoryDCDest, hPen1)
        TempLeft = lpRect.intLeft
        TempTop = lpRect.intTop
        mDrawPicture.MoveToEx(hMemoryDCDest, TempLeft + iWidth, TempTop + iHeight, OldPoint)
        mDrawPicture.LineTo(hMemoryDCDest, TempLeft + lpRect.intRight, TempTop + iHeight)    '上の辺
        mDrawPicture.LineTo(hMemoryDCDest, TempLeft + lpRect.intRight, TempTop + lpRect.intBottom)    '右の辺
        mDrawPicture.LineTo(hMemoryDCDest, TempLeft + iWidth, TempTop + lpRect.intBottom)    '下の辺
        mDrawPicture.LineTo(hMemoryDCDest, TempLeft + iWidth, TempTop + iHeight)    '左の辺
        mDrawPicture.SelectObject(hMemoryDCDest, hPenOld1)
        mDrawPicture.DeleteObject(hPen1)

    End Sub
    ''' <summary>
    ''' Renders every visible row off screen and copies the finished surface onto the Graphics'
    ''' device context in one step. Nothing is drawn while the thumbnail bitmap array is empty. Any
    ''' exception only hands the HDC back, so the Graphics object remains usable.
    ''' </summary>
    Private Sub GoogleMapThumbNailRefreshFromOffScreen(ByVal g As System.Drawing.Graphics)
        Dim X As Integer
        Dim Y As Integer
        Dim j As Integer
        Dim p As Integer
        Dim hMemoryDCTemp As Integer
        Dim hOldBmpTemp As Integer
        Dim tmpThumbNailNum As Integer
        Dim ThumbNailEndNum As Integer
        Dim SpaceVAlue As Integer = 3
        Dim BackColor As Integer
        Dim DCDest As Integer
        Dim tmpBITMAPINFO As mDrawPicture.BITMAPINFO
        Dim bits As Integer
        Dim hdibDest As Integer
        Dim hOldBmp As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        Dim strText As String
        Dim strText2 As String
        Dim bm As mDrawPicture.BitmapEx
        Dim MEMORY_DCNum As Integer
        Dim tmpBMPWidth As Single
        Dim tmpBMPHeight As Single
        Dim bmBitmap As Integer
        Dim oldfont As Integer
        Dim newfont As Integer
        Dim newfont2 As Integer
        Dim fontname As String
        Dim fontSize As Integer
        Dim weight As Integer
        Dim fonttextcolor As Integer
        Dim tmpLeft As Integer
        Dim tmpWidth As Integer
        Dim tmpTop As Integer
        Dim tmpHeight As Integer
        Dim lngEnd As Integer
        Dim lpRect2 As mPrintPreview.RECTEx
        Dim tmpDc As Integer
        Dim lpRect3 As mPrintPreview.RECTEx

        If mDrawPicture.GetUbound(cPublicVar.m_GoogleMapBitmapArray) = -1 Then Exit Sub
        Try
            ' From here on, every exit path returns this HDC through ReleaseHdcOf.
            DCDest = GdiHandles.HdcFromGraphics(g)
            BackColor = RGB(70, 70, 70)
            iWidth = Picpanel.ClientRectangle.Width
            iHeight = Picpanel.ClientRectangle.Height

            tmpBITMAPINFO.Initialize()
            ' A positive biHeight makes a bottom-up DIB, but GDI calls on the memory DC still use
            ' a top-left origin, so the row coordinates below are unaffected.
            With tmpBITMAPINFO.bmiHeader
                .biSize = Runtime.InteropServices.Marshal.SizeOf(tmpBITMAPINFO.bmiHeader)
                .biBitCount = 32
                .biHeight = iHeight
                .biWidth = iWidth
                .biPlanes = 1
                .biCompression = 0 'BI_RGB
            End With
            hdibDest = mDrawPicture.CreateDIBSection(DCDest, tmpBITMAPINFO, mDrawPicture.DIB_RGB_COLORS, bits, 0, 0)
            ' If the surface can't be created, the HDC is released and nothing is drawn.
            If hdibDest = 0 Then
                GdiHandles.ReleaseHdcOf(g, DCDest)
                DCDest = 0
                Exit Sub
            End If
            ' The DIB becomes the memory DC's drawing surface. hOldBmp is kept so the DIB can be
            ' deselected before the DC and DIB are destroyed.
            MEMORY_DCNum = mDrawPicture.CreateCompatibleDC(DCDest)
            hOldBmp = mDrawPicture.SelectObject(MEMORY_DCNum, hdibDest)

            ' The whole surface is filled dark grey first, so space below the last row is never
            ' left with stale pixels.
            mDrawPicture.myFillRectangle(MEMORY_DCNum, 0, 0, iWidth, iHeight, BackColor)

            iWidth = Picpanel.ClientRectangle.Width
            iHeight = Picpanel.ClientRectangle.Height


            ' Same row window as GetSelectedPicNum: from emPicRow + 1 through the partly visible
            ' last row, clamped to emTotalKen.
            tmpThumbNailNum = RetThumbNailVisibleRow()
            ThumbNailEndNum = emPicRow + 1
            lngEnd = ThumbNailEndNum + tmpThumbNailNum
            If (lngEnd > emTotalKen) Then
                lngEnd = emTotalKen
            End If
            fonttextcolor = RGB(255, 255, 255)
            fontname = "Calibri"
            fontSize = 11
            weight = 400
            ' Creates two Calibri fonts of equal height, weight 400 and weight 700. The normal one
            ' is selected for all text, and the bold one is swapped in only for the selected row's
            ' number.
            newfont = mDrawPicture.CreateFont(fontSize * cPublicVar.CPointToPixelY, 0, 0, 0, weight, 0, 0, 0, 1, 0, 0, 0, 0, fontname)  'DEFAULT_CHARSET
            oldfont = mDrawPicture.SelectObject(MEMORY_DCNum, newfont)
            newfont2 = mDrawPicture.CreateFont(fontSize * cPublicVar.CPointToPixelY, 0, 0, 0, 700, 0, 0, 0, 1, 0, 0, 0, 0, fontname)  'DEFAULT_CHARSET
            ' The highlight fill has to be painted before any row content is drawn over it.
            DrawSelectedPicBackColor(MEMORY_DCNum)
            mDrawPicture.SetTextColor(MEMORY_DCNum, fonttextcolor)   '文字色白
            ' Transparent background mode keeps text from painting boxes over the highlight fill.
            mDrawPicture.SetBkMode(MEMORY_DCNum, mDrawPicture.TRANSPARENT)
            mDrawPicture.SetMapMode(MEMORY_DCNum, mDrawPicture.MMETRIC.MM_TEXT)
            ' Halftone stretching gives smoother downscaled thumbnails. GDI expects the brush
            ' origin to be reset after switching to this mode.
            mDrawPicture.SetStretchBltMode(MEMORY_DCNum, StretchBltMode.STRETCH_HALFTONE)
            mDrawPicture.SetBrushOrgEx(MEMORY_DCNum, 0, 0, 0)
            ' p is the 1-based photo number. j, from GetQ(p - 1), is the index used for every
            ' per-photo array below.
            For p = ThumbNailEndNum To lngEnd
                If (p >= 0 And p <= (mDrawPicture.GetUbound(Q) + 1)) Then
                    j = GetQ(p - 1)
                    X = 0
                    ' Row top = (p - emPicRow - 1) * pitch + ThumbNailBT. With emPicRow 5 and
                    ' pitch 140, p = 6 gives ThumbNailBT and p = 8 gives ThumbNailBT + 280.
                    Y = (p - emPicRow - 1) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
                    mDrawPicture.SetRect(lpRect2, X, Y, X + NumWidth, Y + ThumbNailHeight + ThumbNailLabelHeight)
                    ' Each swap reassigns oldfont from SelectObject, which returns the font being
                    ' replaced. oldfont therefore always ends up holding the DC's original font,
                    ' ready for the final restore.
                    If FlagPicSelected = True Then
                        If SelectedPicNum = p Then
                            mDrawPicture.SelectObject(MEMORY_DCNum, oldfont)
                            oldfont = mDrawPicture.SelectObject(MEMORY_DCNum, newfont2)
                        End If
                    End If
                    strText = p.ToString
                    DrawStringByAPI(MEMORY_DCNum, strText, lpRect2, DT_CENTER)	'中央ぞろえ
                    If FlagPicSelected = True Then
                        If SelectedPicNum = p Then
                            mDrawPicture.SelectObject(MEMORY_DCNum, oldfont)
                            oldfont = mDrawPicture.SelectObject(MEMORY_DCNum, newfont)
                        End If
                    End If
                    mDrawPicture.DrawEdge(MEMORY_DCNum, lpRect2, 10, 15)    'EDGE_SUNKEN, BF_RECT

                    ' The row still gets its text when j has no bitmap or the handle is zero; only
                    ' the image is skipped.
                    If j <= mDrawPicture.GetUbound(cPublicVar.m_GoogleMapBitmapArray) Then
                        bmBitmap = cPublicVar.m_GoogleMapBitmapArray(j)
                        If bmBitmap <> 0 Then
                            ' GetObject fills bm with the bitmap's pixel size, which is the source
                            ' size for StretchBlt.
                            mDrawPicture.GetObject(bmBitmap, Runtime.InteropServices.Marshal.SizeOf(GetType(mDrawPicture.BitmapEx)), bm)
                            tmpBMPWidth = bm.bmWidth
                            tmpBMPHeight = bm.bmHeight
                            ' The offsets and size returned here place the image inside the
                            ' ThumbNailWidth x ThumbNailHeight cell. That cell starts 3 pixels
                            ' right of the number column.
                            mDrawPicture.PicRect(tmpLeft, tmpWidth, tmpTop, tmpHeight, tmpBMPWidth, tmpBMPHeight, ThumbNailHeight, ThumbNailWidth)
                            X = SpaceVAlue + NumWidth + tmpLeft
                            Y = (p - emPicRow - 1) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT + tmpTop
                            ' The bitmap is selected into a temporary DC only for the copy and
                            ' deselected before DeleteDC, so the handle stays valid in the array
                            ' for the next paint.
                            hMemoryDCTemp = mDrawPicture.CreateCompatibleDC(DCDest)
                            hOldBmpTemp = mDrawPicture.SelectObject(hMemoryDCTemp, bmBitmap)
                            mDrawPicture.StretchBlt(MEMORY_DCNum, X, Y, tmpWidth, tmpHeight, hMemoryDCTemp, 0, 0, tmpBMPWidth, tmpBMPHeight, SRCCOPY)
                            mDrawPicture.SelectObject(hMemoryDCTemp, hOldBmpTemp)
                            mDrawPicture.DeleteDC(hMemoryDCTemp)
                        End If
                    End If
                    ' A direction of -1 means the photo has no direction, shown as "なし"; any other
                    ' value is shown as degrees.
                    If mDrawPicture.GPSDirection(j) <> -1 Then
                        strText2 = mDrawPicture.GPSDirection(j).ToString & "度"
                    Else
                        strText2 = "なし"
                    End If
                    ' The info block is filled only when the date array covers j. GetDivideString
                    ' puts the date and time on separate lines.
                    If j <= mDrawPicture.GetUbound(cPublicVar.m_PictureDateArray) Then
                        strText = "撮影日：" & GetDivideString(cPublicVar.m_PictureDateArray(j)) & vbCrLf & _
                            "緯度：" & cGPS.GetIDOFormat(mDrawPicture.GPSIdo(j)) & vbCrLf & _
                            "経度：" & cGPS.GetKEIDOFormat(mDrawPicture.GPSKeido(j)) & vbCrLf & _
                            "方向角：" & strText2
                    Else
                        strText = String.Empty
                    End If
                    ' The info text starts 3 pixels past the thumbnail cell and is vertically
                    ' centered within the thumbnail height by DrawStringByAPI.
                    X = SpaceVAlue + NumWidth + ThumbNailWidth + SpaceVAlue
                    Y = (p - emPicRow - 1) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
                    mDrawPicture.SetRect(lpRect2, X, Y, X + iWidth - ThumbNailWidth - 2 * SpaceVAlue, Y + ThumbNailHeight)
                    DrawStringByAPI(MEMORY_DCNum, strText, lpRect2, DT_LEFT)	'左ぞろえ

                    '以下写真名描画
                    X = NumWidth + ThumbNailBT
                    ' Moves down into the label band under the thumbnail for the file name.
                    Y = Y + ThumbNailHeight
                    mDrawPicture.SetRect(lpRect2, X, Y - 1, X + ThumbNailWidth - ThumbNailBT, Y + ThumbNailLabelHeight - 1)
                    strText = mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(Q(p - 1)) + 1)
                    tmpDc = -1
                    mDrawPicture.CopyRect(lpRect3, lpRect2)
                    ' DT_CALCRECT only measures into lpRect3. A name that fits within
                    ' ThumbNailWidth is centered under the image. A longer name, for example 150
                    ' pixels against a 107-pixel cell, is left-aligned in a box reaching the
                    ' panel's width, so its start stays visible.
                    mDrawPicture.DrawTextExLong(MEMORY_DCNum, strText, tmpDc, lpRect3, DT_CALCRECT, 0)
                    If (lpRect3.intRight - lpRect3.intLeft <= ThumbNailWidth) Then
                        DrawStringByAPI(MEMORY_DCNum, strText, lpRect2, DT_CENTER) '中央ぞろえ
                    Else
                        mDrawPicture.SetRect(lpRect2, X, Y - 1, X + iWidth - ThumbNailBT, Y + ThumbNailLabelHeight - 1)
                        DrawStringByAPI(MEMORY_DCNum, strText, lpRect2, DT_LEFT) '左ぞろえ
                    End If

                    ' A second sunken edge frames the whole photo area, from the number column to
                    ' the panel's right side.
                    X = NumWidth
                    Y = (p - emPicRow - 1) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
                    mDrawPicture.SetRect(lpRect2, X, Y, iWidth, Y + ThumbNailHeight + ThumbNailLabelHeight)

                    mDrawPicture.DrawEdge(MEMORY_DCNum, lpRect2, 10, 15)    'EDGE_SUNKEN, BF_RECT
                End If
            Next p

            ' Drawn after the loop so the outline lies over the thumbnails and text.
            DrawSelectedPicRectangle(MEMORY_DCNum)


            ' The original font must be back in the DC before either created font is deleted.
            mDrawPicture.SelectObject(MEMORY_DCNum, oldfont)
            mDrawPicture.DeleteObject(newfont)
            mDrawPicture.DeleteObject(newfont2)
            mDrawPicture.SetStretchBltMode(DCDest, COLORONCOLOR)
            ' The finished surface is copied to the screen in one step.
            mDrawPicture.BitBlt(DCDest, 0, 0, iWidth, iHeight, MEMORY_DCNum, 0, 0, SRCCOPY)

            ' Teardown order is deselect the DIB, delete the DC, then delete the DIB.
            mDrawPicture.SelectObject(MEMORY_DCNum, hOldBmp)
            mDrawPicture.DeleteDC(MEMORY_DCNum)
            mDrawPicture.DeleteObject(hdibDest)

            GdiHandles.ReleaseHdcOf(g, DCDest)
            DCDest = 0
        Catch
            If DCDest <> 0 Then
                GdiHandles.ReleaseHdcOf(g, DCDest)
                DCDest = 0
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the first space with a line break. "2010:05:03 12:30:00" becomes date and time on
    ''' two lines, later spaces are left alone, and text without a space comes back unchanged. VB's
    ''' = treats Nothing as equal to String.Empty, so Nothing also yields an empty string.
    ''' </summary>
    Private Function GetDivideString(ByVal strText As String) As String
        Dim i As Integer
        Dim tmpString As String
        Dim tmpString2 As String
        Dim strReturn As String

        If strText = String.Empty Then
            strReturn = String.Empty
        Else
            i = strText.IndexOf(Microsoft.VisualBasic.Strings.Space(1))
            If i >= 0 Then
                tmpString = strText.Substring(0, i)
                tmpString2 = strText.Substring(i + 1)
                strText = tmpString + vbCrLf + tmpString2
            End If
            strReturn = strText
        End If
        GetDivideString = strReturn
    End Function
    ''' <summary>
    ''' Draws text vertically centered in lpRect. A copy is measured with DT_CALCRECT, and the
    ''' drawing box is shifted down by half the spare height. For a box 80 high and text 64 high,
    ''' the shift is 8. Text taller than the box gets no shift and starts at the top.
    ''' </summary>
    Private Sub DrawStringByAPI(ByVal hMemoryDCDest As Integer, ByVal strText As String, ByVal lpRect As mPrintPreview.RECTEx, ByVal dwDTFormat As Integer)
        Dim lpRect2 As mPrintPreview.RECTEx
        Dim tmpDc As Integer
        Dim lpRect3 As mPrintPreview.RECTEx
        Dim TopMarginOfText As Integer

        tmpDc = -1
        ' Two copies are made because DT_CALCRECT rewrites its rectangle; the caller's lpRect
        ' stays untouched.
        mDrawPicture.CopyRect(lpRect2, lpRect)
        mDrawPicture.CopyRect(lpRect3, lpRect)
        mDrawPicture.DrawTextExLong(hMemoryDCDest, strText, tmpDc, lpRect2, DT_CALCRECT, 0)
        TopMarginOfText = (lpRect3.intBottom - lpRect3.intTop - (lpRect2.intBottom - lpRect2.intTop)) / 2
        If TopMarginOfText > 0 Then
            mDrawPicture.OffsetRect(lpRect3, 0, TopMarginOfText)
        End If
        mDrawPicture.DrawTextExLong(hMemoryDCDest, strText, tmpDc, lpRect3, dwDTFormat, 0)
    End Sub
    ''' <summary>
    ''' Converts the scroll bar's pixel value into a top row by truncating division by the pitch.
    ''' With value 300 and pitch 140, the top row is 2. The list is repainted only when that row
    ''' actually changes, and nothing happens while FlagScroll is set.
    ''' </summary>
    Private Sub PicPanelScroll(ByVal tmpValue As Integer)
        Dim TempNum As Integer

        If FlagScroll = True Then Exit Sub
        TempNum = Int(tmpValue / (ThumbNailHeight + ThumbNailLabelHeight))
        If TempNum <> emPicRow Then
            emPicRow = TempNum
            FlagPaint = True	'2002/12/03
            ' Clears the tooltip so text for a row that has scrolled away doesn't linger.
            ToolTip1.SetToolTip(Picpanel, "")	'表示している文字列を消す。
            ' Paints directly with a Graphics created on the panel, bypassing the Paint event.
            ' FlagPaint is raised around the call.
            Using tmpGraphics As System.Drawing.Graphics = Picpanel.CreateGraphics
                GoogleMapThumbNailRefreshFromOffScreen(tmpGraphics)
            End Using
            FlagPaint = False	'2002/12/03
        End If
    End Sub

    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        Call PicPanelScroll(VScroll1.Value)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        tmpWidth = CType(sender, System.Windows.Forms.Panel).ClientRectangle.Width
        tmpHeight = CType(sender, System.Windows.Forms.Panel).ClientRectangle.Height
        ' Gives the panel a raised 3D border over its full client area.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, tmpWidth, tmpHeight, Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' The first Up or Down press with nothing selected selects photo 1 and resets scrolling to the
    ''' top, whichever key it was. After that, Up moves back one and any other key moves forward
    ''' one, stopping at 1 and at emTotalKen. The new selection is scrolled into view, the image
    ''' viewer is refreshed, pending messages are pumped, and the map pans to the marker.
    ''' </summary>
    Public Sub SelectedPicChange(ByVal keyData As Keys)
        If FlagPicSelected = False Then
            FlagPicSelected = True
            SelectedPicNum = 1
            emPicRow = 0
            If VScroll1.Visible = True Then VScroll1.Value = 0
        Else
            If keyData = Keys.Up Then
                If SelectedPicNum = 1 Then Exit Sub
                SelectedPicNum -= 1
            Else
                If SelectedPicNum = emTotalKen Then Exit Sub
                SelectedPicNum += 1    '↑↓キー押下で１ずつ
            End If
        End If
        ThumbnailPicEnsureVisible(SelectedPicNum)
        RefreshImageViewPic()	'Be Carefuyl!!2003/04/09
        Application.DoEvents()
        PointMarker(SelectedPicNum)

    End Sub
    ''' <summary>
    ''' Scrolls the list so photo Num is fully visible, then repaints. itmpRow counts only whole
    ''' rows (floor), unlike RetThumbNailVisibleRow, and is clamped to the photos remaining. Setting
    ''' Value raises ValueChanged, which moves emPicRow through PicPanelScroll.
    ''' </summary>
    Public Sub ThumbnailPicEnsureVisible(ByVal Num As Integer)
        Dim tmpHeight As Integer
        Dim itmpRow As Integer

        If Picpanel.Visible = False Then Exit Sub
        ' Numbers outside 1..emTotalKen are ignored without scrolling or repainting.
        If Num < 1 Or Num > emTotalKen Then Exit Sub
        tmpHeight = ThumbNailHeight + ThumbNailLabelHeight
        With Picpanel.ClientRectangle
            itmpRow = Int((.Height) / tmpHeight)
        End With
        If emPicRow + itmpRow > emTotalKen Then
            itmpRow = emTotalKen - emPicRow
        End If
        With VScroll1
            If .Visible = True Then
                ' Below the window: Num becomes the top row, capped at Maximum - LargeChange + 1,
                ' the highest value a WinForms scroll bar reaches through user interaction.
                If Num > emPicRow + itmpRow Then
                    If (Num - 1) * tmpHeight < .Maximum - .LargeChange + 1 Then
                        .Value = (Num - 1) * tmpHeight
                    Else
                        .Value = .Maximum - .LargeChange + 1
                    End If
                ElseIf Num <= emPicRow Then
                    If Num > itmpRow Then
                        .Value = (Num - itmpRow) * tmpHeight
                    Else
                        .Value = 0
                    End If
                End If
            End If
        End With
        Picpanel.Refresh()
    End Sub
    ''' <summary>
    ''' A number in 1..emTotalKen becomes the selection, the image viewer is refreshed, and the row
    ''' is scrolled into view. Zero, negative or too-large numbers clear the selection and just
    ''' repaint.
    ''' </summary>
    Public Sub RefreshSelectedThumbNailFromGoogle_Map(ByVal Num As Integer)
        If Num > 0 And Num <= emTotalKen Then
            SelectedPicNum = Num
            FlagPicSelected = True
            RefreshImageViewPic()	'Be Carefuyl!!2003/04/09
            Application.DoEvents()
            ThumbnailPicEnsureVisible(SelectedPicNum)
        Else
            FlagPicSelected = False
            Call Picpanel.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Handles Up and Down before the focused control sees them, and returns True to mark them
    ''' consumed. Every other key goes through the base handling.
    ''' </summary>
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
   Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim result As Boolean
        Dim modifier As Keys
        modifier = Control.ModifierKeys
        Select Case keyData
            Case Keys.Down
                SelectedPicChange(keyData)
                result = True
            Case Keys.Up
                SelectedPicChange(keyData)
                result = True
            Case Else
                result = MyBase.ProcessDialogKey(keyData)
        End Select
        Return result
    End Function
    ''' <summary>
    ''' Pans the map for photo Num first, then selects its marker.
    ''' </summary>
    Private Sub PointMarker(ByVal Num As Integer)
        Google_MapPanMap(Num)
        Google_MapSelectMarker(Num)
    End Sub

    ''' <summary>
    ''' Routes the menu choice through the toolbar button's Click handler, so both entry points
    ''' share one code path.
    ''' </summary>
    Private Sub 番号ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Application.DoEvents()
        番号ToolStripButton1.PerformClick()
    End Sub
    ''' <summary>
    ''' The marker label choice is stored, MarkerCheckedChange is run, and the browser is refreshed.
    ''' </summary>
    Private Sub 番号ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 番号ToolStripButton1.Click
        m_MarkerStringKind = EnumMarkerStringKind.MM_Number
        MarkerCheckedChange()
        RefreshWebBrowser(False)
    End Sub
    Private Sub 写真名ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Application.DoEvents()
        写真名ToolStripButton1.PerformClick()
    End Sub
    Private Sub 写真名ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 写真名ToolStripButton1.Click
        m_MarkerStringKind = EnumMarkerStringKind.MM_FileName
        MarkerCheckedChange()
        RefreshWebBrowser(False)
    End Sub
    Private Sub マーカーのみToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles マーカーのみToolStripButton1.Click
        m_MarkerStringKind = EnumMarkerStringKind.MM_NoString
        MarkerCheckedChange()
        RefreshWebBrowser(False)
    End Sub
    Private Sub マーカー表示しないToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_MarkerStringKind = EnumMarkerStringKind.MM_NoShow
        MarkerCheckedChange()
        RefreshWebBrowser(False)
    End Sub
    Private Sub 大ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Application.DoEvents()
        マーカー大ToolStripButton1.PerformClick()
    End Sub
    ''' <summary>
    ''' Ensures the folder exists before frmMain writes marker images into it. CreateDirectory also
    ''' creates any missing parent folders.
    ''' </summary>
    Private Sub MakeMarkerImageFile()
        Dim GoogleMapFolderPath As String
        GoogleMapFolderPath = frmMain.GetGoogleMapFolderPath
        If System.IO.Directory.Exists(GoogleMapFolderPath) = False Then
            System.IO.Directory.CreateDirectory(GoogleMapFolderPath)
        End If

        frmMain.MakeMarkerImageFile(GoogleMapFolderPath)
    End Sub
    ''' <summary>
    ''' The size flag is set and the marker images are rewritten before RefreshWebBrowser runs.
    ''' </summary>
    Private Sub 大ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles マーカー大ToolStripButton1.Click
        m_FlagMarkerLargeSize = True
        MarkerCheckedChange()
        MakeMarkerImageFile()
        RefreshWebBrowser(False)
    End Sub
    Private Sub 小ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Application.DoEvents()
        マーカー小ToolStripButton1.PerformClick()
    End Sub
    Private Sub 小ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles マーカー小ToolStripButton1.Click
        m_FlagMarkerLargeSize = False
        MarkerCheckedChange()
        MakeMarkerImageFile()
        RefreshWebBrowser(False)
    End Sub
    ''' <summary>
    ''' Height is set first because both the width and the panel width are computed from it.
    ''' </summary>
    Private Sub SetThumbNail()

        Call SetThumbNailHeight()
        Call SetSplit1Panel1Width()

    End Sub
    Private Sub SetThumbNailHeight()
        ' Index 0, 1 and 2 give heights of 80, 120 and 160, and the width keeps a 4:3 ratio, for
        ' example 160 wide for 120 high.
        ThumbNailHeight = (1.0# + 0.5 * m_ThumbNailSizeIndex) * 80 '0.5 = (2.0-1.0)/2　は間の数値を許容するための計算式
        ThumbNailWidth = ThumbNailHeight * 4 / 3
    End Sub
    Private Sub SetSplit1Panel1Width()
        ' Side panel width = number column + thumbnail width + 130 for the info text.
        Split1Panel1Width = NumWidth + (ThumbNailHeight * 4 / 3) + 130
    End Sub
    ''' <summary>
    ''' Ignored until GPS information is complete. The size index floors at 0, the thumbnails are
    ''' rebuilt, and the button states are reset again if rebuilding fails. The failure message
    ''' appears only when neither m_FlagDoEventsJUMP nor mPrintPreview.FlagBreak is set.
    ''' </summary>
    Private Sub btnSmaller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSmaller.Click
        If FlagGPSIDOKEIDOInfoCompleted = False Then Exit Sub
        If m_ThumbNailSizeIndex > 0 Then
            m_ThumbNailSizeIndex -= 1
            Call BTNBiggerbtnSmallerEnabledSetting()
            Call SetThumbNail()
            Call SetSplit1(False)
            If frmMain.MakeGoogleMapThumbNail() = False Then
                If m_FlagDoEventsJUMP = False And mPrintPreview.FlagBreak = False Then
                    MessageBox.Show("サムネイル画像の作成に失敗しました。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Call BTNBiggerbtnSmallerEnabledSetting()
                Exit Sub
            Else
                Picpanel.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as the smaller button, with the size index capped at 2.
    ''' </summary>
    Private Sub btnBigger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBigger.Click
        If FlagGPSIDOKEIDOInfoCompleted = False Then Exit Sub
        If (m_ThumbNailSizeIndex < 2) Then
            m_ThumbNailSizeIndex += 1
            Call BTNBiggerbtnSmallerEnabledSetting()
            Call SetThumbNail()
            Call SetSplit1(False)
            If frmMain.MakeGoogleMapThumbNail() = False Then
                If m_FlagDoEventsJUMP = False And mPrintPreview.FlagBreak = False Then
                    MessageBox.Show("サムネイル画像の作成に失敗しました。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                Picpanel.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Escape pressed inside the browser calls Google_MapReturnBefore.
    ''' </summary>
    Private Sub WebBrowser1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles WebBrowser1.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Google_MapReturnBefore()
        End If
    End Sub
    Private Sub バージョン情報ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles バージョン情報ToolStripMenuItem.Click
        frmVersion.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the home page through StartDocument using the process's file name.
    ''' </summary>
    Private Sub ホームページに移動ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ホームページに移動ToolStripMenuItem.Click
        Dim myProcess As New Process()
        Application.DoEvents()
        myProcess.StartInfo.FileName = "http://www.vendor.example/"
        StartDocument(myProcess)
    End Sub

    ''' <summary>
    ''' Builds the help file's full path in the application folder and shows a message if the file
    ''' is missing. Any error from starting it is reported in a message box.
    ''' </summary>
    Private Sub ヘルプToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ヘルプToolStripMenuItem2.Click
        Dim tmpFullPath As String
        Dim myProcess As System.Diagnostics.Process
        Dim ex As Exception

        Application.DoEvents()
        'ヘルプファイルをフルパスで示す
        tmpFullPath = My.Application.Info.DirectoryPath
        ' Adds a separator only when the folder path doesn't already end with one.
        If tmpFullPath.Substring(tmpFullPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            tmpFullPath = tmpFullPath + mDrawPicture.strPathSeparatorChar
        End If
        tmpFullPath = tmpFullPath & "Sky-eye_Help.chm"

        If My.Computer.FileSystem.FileExists(tmpFullPath) = False Then
            MessageBox.Show("ヘルプファイルが見つかりません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        myProcess = New System.Diagnostics.Process
        myProcess.StartInfo.FileName = tmpFullPath
        Try
            StartDocument(myProcess)
        Catch ex
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to the GPX menu item's Click handler.
    ''' </summary>
    Private Sub 移動経路ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 移動経路ToolStripButton1.Click
        Call mnuGPX.PerformClick()
    End Sub
    ''' <summary>
    ''' Reports whether any line setting differs: visibility, color index or weight index. Callers
    ''' compare a saved GPXInfo with the current one.
    ''' </summary>
    Private Function TrackChanged(ByVal OldGPXInfo As cGPXData.GPXInfo) As Boolean
        If OldGPXInfo.FlagLineShow <> cGPXData.m_GPXInfo.FlagLineShow Or _
        OldGPXInfo.GPXLineColorIndex <> cGPXData.m_GPXInfo.GPXLineColorIndex Or _
        OldGPXInfo.GPXLineWeightIndex <> cGPXData.m_GPXInfo.GPXLineWeightIndex Then
            TrackChanged = True
        Else
            TrackChanged = False
        End If
    End Function
    ''' <summary>
    ''' Reports whether label text or label background visibility differs from the saved settings.
    ''' </summary>
    Private Function LabelChanged(ByVal OldGPXInfo As cGPXData.GPXInfo) As Boolean
        If OldGPXInfo.FlagLabelTextShow <> cGPXData.m_GPXInfo.FlagLabelTextShow Or _
        OldGPXInfo.FlagLabelBackColorShow <> cGPXData.m_GPXInfo.FlagLabelBackColorShow Then
            LabelChanged = True
        Else
            LabelChanged = False
        End If
    End Function
    ''' <summary>
    ''' Reports whether waypoint visibility or waypoint color index differs from the saved settings.
    ''' </summary>
    Private Function PinMarkerChanged(ByVal OldGPXInfo As cGPXData.GPXInfo) As Boolean
        If OldGPXInfo.FlagWayPointShow <> cGPXData.m_GPXInfo.FlagWayPointShow Or _
        OldGPXInfo.GPXWayPointBackColorIndex <> cGPXData.m_GPXInfo.GPXWayPointBackColorIndex Then
            PinMarkerChanged = True
        Else
            PinMarkerChanged = False
        End If
    End Function
    ''' <summary>
    ''' Reports whether start-point visibility differs from the saved settings.
    ''' </summary>
    Private Function StartPointChanged(ByVal OldGPXInfo As cGPXData.GPXInfo) As Boolean
        If OldGPXInfo.FlagStartPointShow <> cGPXData.m_GPXInfo.FlagStartPointShow Then
            StartPointChanged = True
        Else
            StartPointChanged = False
        End If
    End Function

    Private Sub WebBrowser1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bmp As New Bitmap(490, 65)

        Dim ico As New Icon("C:\Users\devuser\Documents\Sky-eye最新版\Sky-eye\bin\Release\skyeye2_48x48.ico")
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' 背景を白で塗りつぶす
        g.Clear(Color.White)
        ' 指定されたアイコンを描画する
        Dim rec As New Rectangle(bmp.Width - ico.Width - CInt(ico.Width / 2), CInt((bmp.Height - ico.Width) / 2), ico.Width, ico.Width)
        ' The icon is drawn as a square sized by its width, half an icon width in from the right
        ' edge and vertically centered. A 48-pixel icon on the 490 x 65 bitmap lands at x = 418, y
        ' = 8.
        g.DrawIcon(ico, rec)
        ' 解放する
        g.Dispose()
        'ビットマップの保存
        bmp.Save("C:\Users\devuser\Documents\Sky-eye最新版\Sky-eye\bin\Release\Sky-eyebanner.bmp")
        'リソースを解放する
        bmp.Dispose()
    End Sub

    ''' <summary>
    ''' Closing the form also closes the image viewer and makes ComboMapKind and its separator
    ''' visible again.
    ''' </summary>
    Private Sub frmGoogleMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call ImageViewClose()
        ComboMapKind.Visible = True
        ToolStripSeparator4.Visible = True
    End Sub

    ''' <summary>
    ''' Does nothing without a selection. Opens the viewer with this form recorded in
    ''' m_ImageViewFrom, or only refreshes its picture if it is already shown.
    ''' </summary>
    Private Sub mnuThumbNailShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuThumbNailShow.Click
        If FlagPicSelected = False Then Exit Sub
        Application.DoEvents()
        If mDrawPicture.IsFormShown("ImageView") = False Then
            m_ImageViewFrom = EnumImageViewFrom.MM_FromfrmGoogleMap
            ImageView.Show()
        Else
            Call RefreshImageViewPic()	'Be Carefuyl!!2003/04/09
        End If
    End Sub

End Class
