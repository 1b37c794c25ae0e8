' Builds and paints the thumbnail grid for the current file list. Each display position i maps
' through Q to a slot that indexes ThumbBitmap and ThumbFileName. Folder entries sit at positions
' below intFolderKen and get no thumbnail built. SetThumbNailhBitmap walks a range of positions,
' reuses a bitmap already in a slot, otherwise calls SetThumb, and paints the visible ones onto
' PicPanel; SetOneThumbNailhBitmap builds one slot onto a caller's DC. SetThumb takes the bitmap
' from the thumbnail catalog when one is mapped, otherwise decodes the picture with DrawPic,
' scales it into a fresh MyW by MyH DIB and writes it back to the catalog. Both callers map the
' catalog first and unmap and close it (emFileHandle, emFlagCatalogOpen) before returning.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '縦方向の総計ピクセル数

    Private Sub GoogleEnabledChange()
        ' The four map and earth controls are usable only while intFileKen is at least one; zero
        ' or a negative count disables all four.
        If intFileKen >= 1 Then
            GoogleMapToolStripButton1.Enabled = True
            GoogleEarthToolStripButton1.Enabled = True
            GoogleEarth表示ToolStripMenuItem.Enabled = True
            GoogleMap表示ToolStripMenuItem.Enabled = True
        Else
            GoogleMapToolStripButton1.Enabled = False
            GoogleEarthToolStripButton1.Enabled = False
            GoogleEarth表示ToolStripMenuItem.Enabled = False
            GoogleMap表示ToolStripMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Fills ThumbFileName for file positions from intFolderKen up to intTotalKen - 1, storing each
    ''' name under the slot Q gives that position, so painting can label a slot without going back
    ''' to strMyFile.
    ''' </summary>
    Private Sub SetThumbFileName()
        Dim FileNum As Integer
        Dim PicFileName As String
        For i = intFolderKen To (intTotalKen - 1)
            If i < intFolderKen Then
            ElseIf i <= mDrawPicture.GetUbound(Q) Then
                'Q配列より要素を取得
                FileNum = (Q(i))
                ' strMyFile counts files from 1 after the folder entries: with intFolderKen = 3,
                ' position 3 reads strMyFile(1) and position 4 reads strMyFile(2).
                PicFileName = mDrawPicture.strMyFile(i + 1 - intFolderKen)

                ' A slot beyond ThumbFileName's upper bound is skipped instead of raising an index
                ' error.
                If FileNum <= mDrawPicture.GetUbound(ThumbFileName) Then
                    ThumbFileName(FileNum) = PicFileName
                End If

            Else
                ' A position past the end of Q has no slot, and neither can any later one, so the
                ' loop stops at the first such position.
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' In .NET Framework these two attributes let the Catch around GetCatalogThumbNail receive
    ''' corrupted-state exceptions such as access violations, which would otherwise pass it by, so a
    ''' damaged mapped catalog is reopened instead of ending the process.
    ''' </summary>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()>
    <System.Security.SecurityCritical()>
    Private Function SetThumb(ByVal i As Integer, ByVal FlagWPD As Boolean, bmpInfo As mDrawPicture.BITMAPINFO, ByVal pHDC As Integer, IsCatalogExist As Boolean, FlagUseExifPic As Boolean) As Boolean
        If i < intFolderKen Then
            Return False
        ElseIf i <= mDrawPicture.GetUbound(Q) Then
            Dim FileNum As Integer
            FileNum = Q(i)

            Dim PicFileName As String
            Dim FullPathPicFileName As String
            PicFileName = mDrawPicture.strMyFile(i + 1 - intFolderKen)

            Dim FlagSkipHeic As Boolean
            ' mstrPath is joined with no separator added, so it has to end with one already.
            FullPathPicFileName = mDrawPicture.mstrPath + PicFileName
            Dim TmpThumbBmp As Integer
            Dim TmpBitmap As Integer
            Dim origBmpWidth As Integer
            Dim origBmpHeight As Integer
            Dim iWantedFormat As Integer
            Dim iOrgWidth As Integer
            Dim iOrgHeight As Integer
            Dim ppvBits As Integer
            If FlagWPD Then
                ' With FlagWPD set, a HEIC file drops any bitmap already in its slot and skips the
                ' catalog lookup: it is always decoded afresh at SetNewThumbs, and FlagSkipHeic
                ' keeps that result out of the catalog.
                If mWPD.IsHeic(PicFileName) Then
                    FlagSkipHeic = True
                    If Not ThumbBitmap(FileNum) = 0 Then
                        mDrawPicture.DeleteObject(ThumbBitmap(FileNum))
                        ThumbBitmap(FileNum) = 0
                    End If
                    GoTo SetNewThumbs
                Else
                    FlagSkipHeic = False
                End If
            Else
                FlagSkipHeic = False
            End If

            If IsCatalogExist Then
                'カタログファイルが壊れていた時にエラーがでていた処理に対する対応
                'カタログからサムネールの取得
                Try
                    ' The code uses a result of 1 with a non-zero TmpBitmap as the thumbnail,
                    ' treats -1 as a miss that leads to decoding and appending below, and leaves
                    ' the slot untouched for any other result.
                    TmpThumbBmp = GetCatalogThumbNail(PicFileName, TmpBitmap, origBmpWidth, origBmpHeight, iWantedFormat)
                Catch
                    ' If reading the mapped catalog throws, the mapping is dropped and the file is
                    ' reopened once; only the retry's result counts, and a second exception from
                    ' the retry is not caught here.
                    CatalogFileUnMap()
                    TmpThumbBmp = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                    If TmpThumbBmp <> 0 Then
                        IsCatalogExist = True
                        TmpThumbBmp = GetCatalogThumbNail(PicFileName, TmpBitmap, origBmpWidth, origBmpHeight, iWantedFormat)
                    Else
                        IsCatalogExist = False
                    End If
                End Try
                If TmpThumbBmp = 1 And Not TmpBitmap = 0 Then
                    ThumbBitmap(FileNum) = TmpBitmap
                ElseIf TmpThumbBmp = -1 Then
                    ' The mapping is released first; after the append, ReadOpenCatalogFile maps
                    ' the catalog again so the next lookup in this pass can find the new entry.
                    CatalogFileUnMap()
                    ' DrawPic signals success with 0 and returns a GDI bitmap in TmpBitmap, plus
                    ' the picture's original size in iOrgWidth and iOrgHeight, which is stored in
                    ' the catalog with the thumbnail.
                    If DrawPic(FullPathPicFileName, TmpBitmap, MyW, MyH, FlagUseExifPic, iOrgWidth, iOrgHeight, iWantedFormat, True) = 0 Then
                        'サムネール表示用ビットマップの作成
                        If Not TmpBitmap = 0 Then
                            Dim iCompatibleHDC As Integer
                            Dim iSaveHDC As Integer
                            iCompatibleHDC = CreateCompatibleDC(pHDC)
                            ' TmpBitmap is selected into its own memory DC so it can serve as the
                            ' StretchBlt source; the object saved in iSaveHDC must be put back
                            ' before the DC and the bitmap are deleted.
                            iSaveHDC = SelectObject(iCompatibleHDC, TmpBitmap)
                            Dim bmpEx As mDrawPicture.BitmapEx
                            ' StretchBlt needs the size of the bitmap actually decoded, so it is
                            ' read back from the handle rather than taken from iOrgWidth and
                            ' iOrgHeight.
                            GetBitmapObject(TmpBitmap, Marshal.SizeOf(GetType(mDrawPicture.BitmapEx)), bmpEx)

                            origBmpWidth = bmpEx.bmWidth
                            origBmpHeight = bmpEx.bmHeight

                            Dim ThumbX As Integer
                            Dim ThumbY As Integer
                            Dim ThumbWidth As Integer
                            Dim ThumbHeight As Integer
                            ' PicRect fills the destination offset and size inside the MyW by MyH
                            ' cell from the source size; any part of the cell it leaves uncovered
                            ' keeps the fill drawn next.
                            PicRect(ThumbX, ThumbWidth, ThumbY, ThumbHeight, origBmpWidth, origBmpHeight, MyH, MyW)

                            Dim NewThumbBitmap As Integer
                            ' bmpInfo describes a 24-bit, MyW by MyH bottom-up DIB (biHeight is
                            ' positive), so every thumbnail has the same cell size.
                            NewThumbBitmap = CreateDIBSection(CType(pHDC, IntPtr), bmpInfo, DIB_RGB_COLORS, ppvBits, 0, 0)

                            If Not NewThumbBitmap = 0 Then
                                Dim iCompatibleHDC1 As Integer
                                Dim iSaveHDC1 As Integer
                                Dim iPreHbBr As Integer
                                Dim hBr As Integer
                                iCompatibleHDC1 = CreateCompatibleDC(pHDC)
                                iSaveHDC1 = SelectObject(iCompatibleHDC1, NewThumbBitmap)

                                Dim tPic As mPrintPreview.RECTEx
                                Call SetRect(tPic, 0, 0, CInt(MyW), CInt(MyH)) '白い矩形を作成＆描画
                                ' The whole cell is first filled with RGB E0,E0,E0, a light gray,
                                ' so the margin PicRect leaves around the picture is uniform.
                                hBr = CreateSolidBrush(RGB(&HE0, &HE0, &HE0))
                                iPreHbBr = SelectObject(iCompatibleHDC1, hBr)
                                Call FillRect(CType(iCompatibleHDC1, IntPtr), tPic, hBr)
                                ' The brush is swapped back out before DeleteObject, because GDI
                                ' does not delete an object that is still selected into a DC.
                                Call SelectObject(iCompatibleHDC1, iPreHbBr)
                                Call DeleteObject(hBr)
                                'ThumBitmapに描画
                                Call SetStretchBltMode(iCompatibleHDC1, STRETCH_HALFTONE)
                                ' Halftone stretching needs the brush origin reset after the mode
                                ' is set, so these two calls have to run in this order.
                                Call SetBrushOrgEx(iCompatibleHDC1, 0, 0, 0)

                                ' The whole source rectangle, 0,0 to origBmpWidth by
                                ' origBmpHeight, is mapped onto ThumbWidth by ThumbHeight at
                                ' ThumbX, ThumbY; a 4000-wide source drawn 160 wide averages 25
                                ' source pixels into each destination pixel under halftone.
                                TmpThumbBmp = StretchBlt(iCompatibleHDC1, ThumbX, ThumbY, ThumbWidth, ThumbHeight, iCompatibleHDC, 0, 0, origBmpWidth, origBmpHeight, SRCCOPY)

                                Call SelectObject(iCompatibleHDC1, iSaveHDC1)
                                Call DeleteDC(iCompatibleHDC1)
                                ' The new DIB is stored only after it is deselected from the
                                ' memory DC, so the slot holds a free bitmap that later code can
                                ' select elsewhere or delete.
                                ThumbBitmap(FileNum) = NewThumbBitmap
                            End If

                            Call SelectObject(iCompatibleHDC, iSaveHDC)
                            Call DeleteDC(iCompatibleHDC)
                            ' The full-size decoded bitmap is discarded once copied; only the
                            ' scaled thumbnail is kept.
                            Call DeleteObject(TmpBitmap)

                            ' The thumbnail is appended with the original size and format, then
                            ' the catalog is remapped; IsCatalogExist follows whether the remap
                            ' succeeded.
                            TmpThumbBmp = SaveForAppendCatalogThumbnail(emCatalogFilePath, mstrPath, PicFileName, pHDC, NewThumbBitmap, MyW, MyH, iWantedFormat, iOrgWidth, iOrgHeight)
                            TmpThumbBmp = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                            '
                            If TmpThumbBmp <> 0 Then
                                IsCatalogExist = True
                            Else
                                IsCatalogExist = False
                            End If
                        Else
                            ' DrawPic reported success but gave no bitmap, so a file icon is drawn
                            ' into a blank cell-sized DIB and cached in the slot like a thumbnail.
                            Dim FileBitmap As Integer
                            FileBitmap = CreateDIBSection(CType(pHDC, IntPtr), bmpInfo, DIB_RGB_COLORS, ppvBits, 0, 0)
                            If Not FileBitmap = 0 Then
                                DrawFileIcon(mstrPath + PicFileName, FileBitmap, pHDC)
                                ThumbBitmap(FileNum) = FileBitmap
                            End If

                            TmpThumbBmp = SaveForAppendCatalogThumbnail(emCatalogFilePath, mstrPath, PicFileName, pHDC, FileBitmap, MyW, MyH, iWantedFormat, iOrgWidth, iOrgHeight)

                            TmpThumbBmp = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                            '
                            If TmpThumbBmp <> 0 Then
                                IsCatalogExist = True
                            Else
                                IsCatalogExist = False
                            End If
                        End If
                    Else
                        ' A file DrawPic cannot decode also gets the icon, and the icon is
                        ' appended to the catalog too, so a later lookup can return it instead of
                        ' decoding again.
                        Dim FileBitmap As Integer
                        FileBitmap = CreateDIBSection(CType(pHDC, IntPtr), bmpInfo, DIB_RGB_COLORS, ppvBits, 0, 0)
                        If Not FileBitmap = 0 Then
                            DrawFileIcon(mstrPath + PicFileName, FileBitmap, pHDC)
                            ThumbBitmap(FileNum) = FileBitmap
                        End If

                        TmpThumbBmp = SaveForAppendCatalogThumbnail(emCatalogFilePath, mstrPath, PicFileName, pHDC, FileBitmap, MyW, MyH, iWantedFormat, iOrgWidth, iOrgHeight)

                        TmpThumbBmp = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                        '
                        If TmpThumbBmp <> 0 Then
                            IsCatalogExist = True
                        Else
                            IsCatalogExist = False
                        End If
                    End If
                End If
                ' The catalog path is finished; the decode path below is skipped and the call
                ' reports success.
                GoTo NextStep
            End If

' Reached when no catalog is mapped, or for a HEIC file with FlagWPD set; the scaling matches the
' catalog path, but results are saved through the open write handle emFileHandle instead of being
' appended by path.
SetNewThumbs:
            '元の写真を開く --------------------------------------------------------------------------
            If DrawPic(FullPathPicFileName, TmpBitmap, MyW, MyH, FlagUseExifPic, iOrgWidth, iOrgHeight, iWantedFormat, True) = 0 Then

                If Not TmpBitmap = 0 Then
                    Dim tmpThumbDC As Integer
                    Dim iCompatibleHDC1 As Integer
                    Dim iSaveHDC As Integer
                    Dim iSaveHDC1 As Integer
                    Dim iPreHbBr As Integer
                    Dim hBr As Integer
                    tmpThumbDC = CreateCompatibleDC(pHDC)
                    iSaveHDC = SelectObject(tmpThumbDC, TmpBitmap)

                    Dim bmpEx As mDrawPicture.BitmapEx
                    GetBitmapObject(TmpBitmap, Marshal.SizeOf(GetType(mDrawPicture.BitmapEx)), bmpEx)

                    origBmpWidth = bmpEx.bmWidth
                    origBmpHeight = bmpEx.bmHeight

                    Dim ThumbX As Integer
                    Dim ThumbY As Integer
                    Dim ThumbWidth As Integer
                    Dim ThumbHeight As Integer

                    PicRect(ThumbX, ThumbWidth, ThumbY, ThumbHeight, origBmpWidth, origBmpHeight, MyH, MyW)

                    Dim NewThumbBitmap As Integer
                    NewThumbBitmap = CreateDIBSection(CType(pHDC, IntPtr), bmpInfo, DIB_RGB_COLORS, ppvBits, 0, 0)

                    If Not NewThumbBitmap = 0 Then
                        iCompatibleHDC1 = CreateCompatibleDC(pHDC)
                        iSaveHDC1 = SelectObject(iCompatibleHDC1, NewThumbBitmap)

                        Dim tPic As mPrintPreview.RECTEx
                        Call SetRect(tPic, 0, 0, CInt(MyW), CInt(MyH)) '白い矩形を作成＆描画
                        hBr = CreateSolidBrush(RGB(&HE0, &HE0, &HE0))
                        iPreHbBr = SelectObject(iCompatibleHDC1, hBr)
                        Call FillRect(CType(iCompatibleHDC1, IntPtr), tPic, hBr)
                        Call SelectObject(iCompatibleHDC1, iPreHbBr)
                        Call DeleteObject(hBr)
                        'ThumBitmapに描画
                        Call SetStretchBltMode(iCompatibleHDC1, STRETCH_HALFTONE)
                        Call SetBrushOrgEx(iCompatibleHDC1, 0, 0, 0)

                        TmpThumbBmp = StretchBlt(iCompatibleHDC1, ThumbX, ThumbY, ThumbWidth, ThumbHeight, tmpThumbDC, 0, 0, origBmpWidth, origBmpHeight, SRCCOPY)
                        Call SelectObject(iCompatibleHDC1, iSaveHDC1)
                        Call DeleteDC(iCompatibleHDC1)
                        ThumbBitmap(FileNum) = NewThumbBitmap

                    End If

                    Call SelectObject(tmpThumbDC, iSaveHDC)
                    Call DeleteDC(tmpThumbDC)
                    Call DeleteObject(TmpBitmap)

                    ' The thumbnail is saved only while a catalog write handle is open and the
                    ' file is not a skipped HEIC; otherwise it exists only in ThumbBitmap.
                    If (FlagSkipHeic = False) Then
                        If emFlagCatalogOpen Then
                            TmpThumbBmp = SaveCatalogThumbnail(PicFileName, pHDC, NewThumbBitmap, CInt(MyW), CInt(MyH), CInt(iWantedFormat), iOrgWidth, iOrgHeight, emFileHandle)
                        End If
                    End If
                Else
                    ' Decoding succeeded but produced no bitmap, so the file icon is used, as in
                    ' the catalog path.
                    Dim FileBitmap As Integer
                    FileBitmap = CreateDIBSection(CType(pHDC, IntPtr), bmpInfo, DIB_RGB_COLORS, ppvBits, 0, 0)
                    If Not FileBitmap = 0 Then
                        DrawFileIcon(FullPathPicFileName, FileBitmap, pHDC)
                        ThumbBitmap(FileNum) = FileBitmap
                    End If
                    If (FlagSkipHeic = False) Then
                        If emFlagCatalogOpen Then
                            TmpThumbBmp = SaveCatalogThumbnail(PicFileName, pHDC, FileBitmap, CInt(MyW), CInt(MyH), CInt(iWantedFormat), iOrgWidth, iOrgHeight, emFileHandle)
                        End If
                    End If
                End If

            Else
                ' DrawPic failed outright: the icon is stored and, under the same conditions,
                ' saved so the catalog gets an entry for this file.
                Dim FileBitmap As Integer
                FileBitmap = CreateDIBSection(CType(pHDC, IntPtr), bmpInfo, DIB_RGB_COLORS, ppvBits, 0, 0)
                If Not FileBitmap = 0 Then
                    DrawFileIcon(FullPathPicFileName, FileBitmap, pHDC)
                    ThumbBitmap(FileNum) = FileBitmap
                End If
                If (FlagSkipHeic = False) Then
                    If emFlagCatalogOpen Then
                        TmpThumbBmp = SaveCatalogThumbnail(PicFileName, pHDC, FileBitmap, CInt(MyW), CInt(MyH), CInt(iWantedFormat), iOrgWidth, iOrgHeight, emFileHandle)
                    End If
                End If
            End If
NextStep:
            ' Assigning to the function name sets the result to True for every non-folder position
            ' within Q, whichever branch ran.
            SetThumb = True
        End If
    End Function
    ''' <summary>
    ''' Builds or loads the thumbnail for one position i onto the caller's pHDC, with the same setup
    ''' SetThumbNailhBitmap uses, without painting it; it then releases the catalog and restores the
    ''' DC.
    ''' </summary>
    Private Sub SetOneThumbNailhBitmap(ByVal pHDC As Integer, ByVal i As Integer)

        Dim strMsg As String

        Dim IsCatalogExist As Boolean
        Dim bmpInfo As mDrawPicture.BITMAPINFO
        bmpInfo = New mDrawPicture.BITMAPINFO
        Dim FlagUseExifPic As Boolean

        'Thumbレコードを開く
        If mDrawPicture.ReadOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath) <> 0 Then
            IsCatalogExist = True
        Else
            IsCatalogExist = False
        End If

        FlagUseExifPic = m_FlagUseExifPic

        ' The header describes a 24-bit MyW by MyH DIB; biCompression 0 is BI_RGB (uncompressed)
        ' and biPlanes must be 1.
        bmpInfo.Initialize()
        With bmpInfo.bmiHeader
            .biSize = Marshal.SizeOf(bmpInfo.bmiHeader)
            .biBitCount = 24     'iBitsPerPixel
            .biHeight = MyH
            .biWidth = MyW
            .biPlanes = 1
            .biCompression = 0
        End With

        strMsg = "MS UI Gothic"
        Dim iFontSize As Integer = 9
        Dim iFontWeight As Integer = FW_NORMAL
        ' The height is 9 points times CPointToPixelY. For example, a factor of 1.333 gives a
        ' 12-pixel font.
        Dim hFont As Integer = CreateFont(CType(iFontSize * CPointToPixelY, Integer), 0, 0, 0, iFontWeight, 0, 0, 0, DEFAULT_CHARSET, 0, 0, 0, 0, strMsg)
        ' The font stays selected in pHDC while SetThumb runs, and it is swapped back out before
        ' DeleteObject at the end.
        Dim hSaveFont As Integer = SelectObject(pHDC, hFont)

        ' FlagWPD is fixed at False here, so the HEIC branch in SetThumb never applies to a single
        ' rebuild.
        Dim FlagWPD As Boolean = False
        SetThumb(i, FlagWPD, bmpInfo, pHDC, IsCatalogExist, FlagUseExifPic)

        ' The catalog is unmapped first, then the write handle is closed and emFileHandle is
        ' zeroed so no later close runs on a stale handle.
        CatalogFileUnMap()

        If emFlagCatalogOpen Then
            WriteCloseCatalogFile(emFileHandle)
            emFlagCatalogOpen = False
            emFileHandle = 0
        End If

        Call SelectObject(pHDC, hSaveFont)
        Call DeleteObject(hFont)

    End Sub
    ''' <summary>
    ''' Builds thumbnails for positions StartThumbIndex to EndThumbIndex and paints those in the
    ''' visible rows. FlagInitialize False means a fresh display: the catalog is reopened
    ''' (overwriting IsCatalogExist), the panel is cleared and folder entries are repainted first.
    ''' Returns True when the range completes, and False when a completion flag, a break or form
    ''' closing stops it midway.
    ''' </summary>
    Private Function SetThumbNailhBitmap(StartThumbIndex As Integer, EndThumbIndex As Integer, FlagInitialize As Boolean, IsCatalogExist As Boolean, FlagWPD As Boolean, Optional FlagDeleteThumbBitmap As Boolean = True) As Boolean

        Dim graf As System.Drawing.Graphics = Nothing
        Dim strMsg As String

        Dim i As Integer
        Dim bmpInfo As mDrawPicture.BITMAPINFO
        bmpInfo = New mDrawPicture.BITMAPINFO
        graf = PicPanel.CreateGraphics()
        Dim GrDC1 As Integer
        Dim FlagUseExifPic As Boolean
        Dim ThumbX As Object
        Dim ThumbY As Object
        Dim DrawPositionH As Object
        Dim DrawPositionV As Object

        ' By default every cached thumbnail slot from intFolderKen up is freed, so the loop below
        ' rebuilds them; pass False to keep existing bitmaps, which the loop then reuses.
        If FlagDeleteThumbBitmap Then
            'サムネール表示ビットマップを削除

            For i = intFolderKen To mDrawPicture.GetUbound(ThumbBitmap)
                If Not ThumbBitmap(i) = 0 Then
                    DeleteObject(ThumbBitmap(i))
                    ThumbBitmap(i) = 0
                End If
            Next
        End If
        PicPanel.Refresh()

        If Not FlagInitialize Then
            'PicPanelの初期化
            i = 0
            ' The catalog is opened only if its file exists; i holds the result here, and 0 means
            ' no catalog.
            If My.Computer.FileSystem.FileExists(emCatalogFilePath) Then
                i = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
            End If

            If i <> 0 Then
                IsCatalogExist = True
            Else
                IsCatalogExist = False
            End If

            ' Clear runs before GdiHandles.HdcFromGraphics takes the HDC, since a Graphics cannot
            ' draw by itself while its HDC is held.
            graf.Clear(PicPanel.BackColor)

            FlagThumbNailShowCompleted = False
            PicPanel.Refresh()
        End If

        FlagUseExifPic = m_FlagUseExifPic

        bmpInfo.Initialize()
        With bmpInfo.bmiHeader
            .biSize = Marshal.SizeOf(bmpInfo.bmiHeader)
            .biBitCount = 24     'iBitsPerPixel
            .biHeight = MyH
            .biWidth = MyW
            .biPlanes = 1
            .biCompression = 0
        End With

        ' All painting from here on goes through GrDC1, which must be released with ReleaseHdcOf
        ' before graf is disposed, on every return path below.
        GrDC1 = GdiHandles.HdcFromGraphics(graf)
        strMsg = "MS UI Gothic"
        Dim iFontSize As Integer = 9
        Dim iFontWeight As Integer = FW_NORMAL
        Dim hFont As Integer = CreateFont(CType(iFontSize * CPointToPixelY, Integer), 0, 0, 0, iFontWeight, 0, 0, 0, DEFAULT_CHARSET, 0, 0, 0, 0, strMsg)
        Dim hSaveFont As Integer = SelectObject(GrDC1, hFont)


        If Not FlagInitialize Then
            '再描画の場合
            For m = 0 To intFolderKen - 1
                ' Visibility test shared with the main loop: offset = position - m_PicRow *
                ' m_colConst must fall within 0 to intThumbKen - 1.
                If (m - (m_PicRow * m_colConst) >= 0) And (m - (m_PicRow * m_colConst) <= intThumbKen - 1) Then
                    ThumbX = (m - (m_PicRow * m_colConst)) Mod m_colConst
                    ThumbY = (m - (m_PicRow * m_colConst)) \ m_colConst
                    DrawPositionH = (ThumbX * (MyW + HBT)) + HBT
                    DrawPositionV = (ThumbY * totalBT) + VBT
                    PicturePaint(GrDC1, ThumbBitmap(Q(m)), DrawPositionH, DrawPositionV, Q(m))
                    DrawPositionV = DrawPositionV + MyH + LBT
                    LabelPaint(GrDC1, m, ThumbFileName(Q(m)), DrawPositionH, DrawPositionV, CPointToPixelY)
                End If
            Next m

        End If

        Dim thumbKen As Integer = m_colConst * RetThumbNailVisibleRow()

        For i = StartThumbIndex To EndThumbIndex
            'ファイルの取得 --------------------------------------------------------------------------
            If i <= mDrawPicture.GetUbound(Q) Then
                If Not m_FlagThumbNailShowStepByStep Then
                    ' Progress is shown only outside step-by-step mode and is never pushed past
                    ' the bar's Maximum; i + 1 counts the current position as done.
                    If i + 1 <= ProgressBar1.Maximum Then
                        ProgressBar1.Value = i + 1
                    End If
                End If

                ' A slot that already holds a bitmap is painted as is, with no catalog lookup or
                ' decoding.
                If Not ThumbBitmap(Q(i)) = 0 Then
                    GoTo NextStep
                End If

                ' SetThumb returns False for folder positions, which are then neither built nor
                ' painted.
                If SetThumb(i, FlagWPD, bmpInfo, GrDC1, IsCatalogExist, FlagUseExifPic) Then
                    GoTo NextStep
                Else
                    GoTo NextLoop
                End If

NextStep:
                '表示範囲内ならサムネールを描画
                If (i - (m_PicRow * m_colConst) >= 0) And (i - (m_PicRow * m_colConst) <= intThumbKen - 1) Then
                    ' Example: m_colConst = 5, m_PicRow = 2 and i = 13 give offset 3, so column 3
                    ' and row 0; the picture goes at x = 3*(MyW+HBT)+HBT, y = VBT, and its label
                    ' MyH + LBT lower.
                    ThumbX = (i - (m_PicRow * m_colConst)) Mod m_colConst
                    ThumbY = (i - (m_PicRow * m_colConst)) \ m_colConst
                    DrawPositionH = (ThumbX * (MyW + HBT)) + HBT
                    DrawPositionV = (ThumbY * totalBT) + VBT
                    PicturePaint(GrDC1, ThumbBitmap(Q(i)), DrawPositionH, DrawPositionV, Q(i))
                    DrawPositionV = DrawPositionV + MyH + LBT
                    LabelPaint(GrDC1, i, ThumbFileName(Q(i)), DrawPositionH, DrawPositionV, CPointToPixelY)
                End If

                ' DoEvents lets pending clicks and paints run; this is how the completion, break
                ' and form-closing flags tested next can change during the loop.
                Application.DoEvents()
                ' Another pass has marked the display complete, so the font, HDC and Graphics are
                ' released, the draw flags are cleared, the break button is hidden and the loop
                ' stops.
                If FlagThumbNailShowCompleted Then
                    'サムネール表示各種ビットマップの削除
                    CatalogFileUnMap()

                    If Not hFont = 0 Then
                        Call SelectObject(GrDC1, hSaveFont)
                        Call DeleteObject(hFont)
                        hFont = 0
                    End If

                    If Not GrDC1 = 0 Then
                        Call GdiHandles.ReleaseHdcOf(graf, GrDC1)
                        GrDC1 = 0
                        Call graf.Dispose()
                    End If

                    FlagDraw = False
                    FlagPaint = False
                    btnBreak.Visible = False
                    Return False
                ElseIf m_FlagBreak Or FlagFormClosed Then
                    Try
                        If Not ProgressBar1 Is Nothing Then
                            ProgressBar1.Value = 0
                        End If

                        If Not m_FlagBreak Then
                            DeleteThumbBitmap()
                        End If

                        If Not btnBreak Is Nothing Then
                            SetbtnBreakText(TriState.False)
                        End If
                    Catch

                    End Try


                    'サムネールビットマップの各種ビットマップの削除----------------------------
                    CatalogFileUnMap()

                    ' The catalog write handle is closed and its flag cleared, so the next pass
                    ' opens the catalog afresh.
                    If emFlagCatalogOpen Then
                        Dim strCatalogFileDir As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
                        If strCatalogFileDir.Substring(strCatalogFileDir.Length - 1, 1) <> strPathSeparatorChar Then
                            strCatalogFileDir = strCatalogFileDir + strPathSeparatorChar
                        End If
                        strCatalogFileDir = strCatalogFileDir + "Sky-eye" + strPathSeparatorChar
                        Dim strThumbDirectory As String = strCatalogFileDir + "Thumb"
                        WriteCloseCatalogFile(emFileHandle)
                        emFlagCatalogOpen = False
                        emFileHandle = 0
                    End If

                    m_FlagBreak = False
                    FlagPaint = False

                    'サムネール表示各種ビットマップの削除
                    If Not hFont = 0 Then
                        Call SelectObject(GrDC1, hSaveFont)
                        Call DeleteObject(hFont)
                        hFont = 0
                    End If

                    If Not GrDC1 = 0 Then
                        Call GdiHandles.ReleaseHdcOf(graf, GrDC1)
                        GrDC1 = 0
                        Call graf.Dispose()
                    End If


                    FlagDraw = False

                    ' Set so that code checking this flag treats the display as settled after the
                    ' break.
                    FlagThumbNailShowCompleted = True

                    Try
                        If Not PicPanel Is Nothing Then
                            PicPanel.Refresh()
                        End If
                    Catch

                    End Try

                    Return False
                End If


NextLoop:
            End If
        Next

        ' Normal end: the catalog is unmapped and closed in the same order as on the break path.
        CatalogFileUnMap()

        If emFlagCatalogOpen Then
            WriteCloseCatalogFile(emFileHandle)
            emFlagCatalogOpen = False
            emFileHandle = 0
        End If


        '元に戻す
        Call SelectObject(GrDC1, hSaveFont)
        Call DeleteObject(hFont)

        ' Records which catalog this display was built from.
        PresentCatalogFilePath = emCatalogFilePath

        If Not FlagInitialize Then
            ' The selection outline is drawn only for a fresh display, and it must be painted
            ' while GrDC1 is still held.
            DrawThumbNailSelectedLine(GrDC1)
        End If

        If Not GrDC1 = 0 Then
            Call GdiHandles.ReleaseHdcOf(graf, GrDC1)
            GrDC1 = 0
            Call graf.Dispose()
        End If

        ProgressBar1.Value = 0
        ' The progress reset and completion flag come last, after all GDI resources have been
        ' released.
        FlagThumbNailShowCompleted = True
        Return True
    End Function
End Class
