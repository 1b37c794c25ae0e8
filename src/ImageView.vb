' Shows one picture at a time in a window and lets the user zoom, drag-scroll, rotate or flip it,
' view and copy its Exif data, copy it to the clipboard, and save it. ReadFile loads a file into
' the GDI bitmap handle kept in hBitmap. FixChangeSizeRate then derives a geometric zoom step from
' the image and panel sizes, and 縮小描画 or 拡大描画 set PictW/PictH, the scrollbar ranges and the
' offsets that PicturePaint uses to StretchBlt the visible part. The navigation buttons, wheel and
' arrow keys all go through CheckViewChange before GetPicFileName turns PicNumIndex into a file
' name from shared arrays, so an unsaved rotation or flip is offered for saving first. Saving runs
' SavePic, then ViewSaveOverWriteEx, which picks a writer by extension and, for JPEG, passes a
' temporary copy of the source so its metadata can be carried over. Window bounds, Exif panel
' width and Exif visibility live in shared variables between openings, kept separately for the
' thumbnail-list caller and the map caller.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Friend Class ImageView
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Answer to the save prompt. CheckViewChange reads emSaveOption right after showing
    ''' frmImageViewSaveComfirm: save under a new name, overwrite, drop the changes, or stay on the
    ''' current picture.
    ''' </summary>
    Public Enum EnumSaveOption
        MM_SaveAs
        MM_Save
        MM_NoSave
        MM_Cancel
    End Enum
    ''' <summary>
    ''' Shared across instances. The first Load in the process sets the Exif panel width to 225 and
    ''' takes Exif visibility from m_ImageViewExifShow. Later loads keep whatever the previous
    ''' window left in the shared fields.
    ''' </summary>
    Private Shared FlagImageViewOnceLoad As Boolean
    ''' <summary>
    ''' Width of the Exif panel on the right of the split container. It is saved in FormClosing and
    ''' used by ArrangeImageView to place the splitter only before the form has been shown.
    ''' </summary>
    Private Shared PanelExifWidth As Integer
    ''' <summary>
    ''' ScrollChange sets this for the whole refresh, so a ValueChanged raised while it is still
    ''' running returns at once instead of nesting.
    ''' </summary>
    Private FlagProcessing As Boolean 'キーのオートリピートを回避
    ''' <summary>
    ''' True while Load is arranging the window, so the Resize handler does not lay out and refit
    ''' the picture in the middle of setup.
    ''' </summary>
    Private FlagResize As Boolean
    ''' <summary>
    ''' Set while code assigns scrollbar values, and during a mouse drag, so ValueChanged and Scroll
    ''' handlers treat only user scrolling as a reason to recompute offsets. Without it every
    ''' programmatic Value assignment would repaint from half-updated offsets.
    ''' </summary>
    Private FlagScroll As Boolean
    ''' <summary>
    ''' Shared, so the Exif panel stays shown or hidden for the next window opened. It is written
    ''' back to m_ImageViewExifShow in FormClosed.
    ''' </summary>
    Private Shared FlagExifDataShow As Boolean
    Private FlagDIB As Boolean
    ''' <summary>
    ''' bW and bH are filled by DrawPic in ReadFile and by the rotate and flip handlers. They serve
    ''' as the source width and height in every StretchBlt from hBitmap and as the base that zoom
    ''' factors multiply.
    ''' </summary>
    Private bW As Integer
    Private bH As Integer
    ''' <summary>
    ''' Zero-based position of the shown picture. In thumbnail-list mode it indexes strMyFile offset
    ''' by one. In map mode it indexes frmGoogleMap.Q. Navigation code clamps it between 0 and
    ''' GetLastPicNUmIndex.
    ''' </summary>
    Public PicNumIndex As Integer
    Private FlagFormShown As Boolean
    ''' <summary>
    ''' True only after DrawPic returned a non-zero handle. Painting, zooming, dragging and
    ''' FixChangeSizeRate all do nothing while it is False.
    ''' </summary>
    Private FlaghBitMapSuccess As Boolean
    Private hDIB As Integer
    ''' <summary>
    ''' GDI bitmap owned by this form. It is deleted before a new file is read, after a successful
    ''' rotation, when the list becomes empty and in FormClosing. Zero means nothing is loaded.
    ''' </summary>
    Private hBitmap As Integer
    ''' <summary>
    ''' Offsets of the visible area's top-left corner, in zoomed-image pixels. PicturePaint divides
    ''' them by PictW/bW to find the matching source pixels.
    ''' </summary>
    Private HScrollValue As Single
    Private VScrollvalue As Single
    ''' <summary>
    ''' Largest value a scrollbar can actually reach, Maximum - LargeChange + 1. Mouse dragging
    ''' clamps to it.
    ''' </summary>
    Private HMaxValue As Integer
    Private VMaxValue As Integer
    Private OldVScrollValue As Single
    Private OldHScrollValue As Single
    ''' <summary>
    ''' Client size of Pict, captured at the end of ArrangeImageView. The zoom code compares
    ''' PictW/PictH against it to decide whether scrollbars are needed.
    ''' </summary>
    Private MaxPictW As Integer
    Private MaxPictH As Integer
    ''' <summary>
    ''' Size of the whole image at the current zoom, that is bW and bH times (1 + ChangeSizeRate) ^
    ''' zoom index.
    ''' </summary>
    Private PictW As Integer
    Private PictH As Integer
    ''' <summary>
    ''' Destination rectangle inside Pict. It is the whole client width or height when that axis
    ''' scrolls, and a centred rectangle of the image size when it does not.
    ''' </summary>
    Private PicLeft As Integer
    Private PicTop As Integer
    Private PicWidth As Integer
    Private PicHeight As Integer
    ''' <summary>
    ''' Fractional growth per zoom step. One step multiplies the image size by 1 + ChangeSizeRate,
    ''' and it is never below 0.15.
    ''' </summary>
    Private ChangeSizeRate As Single
    ''' <summary>
    ''' Current zoom step. The lower bound is DblNmin, where DblNmin + 2 is the fit-to-window step,
    ''' and the upper bound is DblNmax. GetDblIndex snaps steps in [0, 1) to 0, which is natural
    ''' size.
    ''' </summary>
    Private emDblIndex As Double
    Private DblNmin As Double
    Private FlagPicMoveX As Boolean
    Private FlagPicMoveY As Boolean
    Private OldScaleWidth As Integer
    Private OldScaleHeight As Integer
    Private OldWindowState As System.Windows.Forms.FormWindowState
    Private OldX As Single
    Private OldY As Single
    ''' <summary>
    ''' Set as a side effect of GetN from the image width: 15, 20, 20 or 30 steps above natural
    ''' size.
    ''' </summary>
    Private DblNmax As Double
    Private strExifInfo As String
    Private FlagPictHasFocus As Boolean
    Private SectionPictLine1 As Integer
    Private FlagLineMove1 As Boolean
    Private MouseDownX1 As Integer
    Private FlagSplitter As Boolean
    ''' <summary>
    ''' Set by the rotate and flip handlers. SavePic clears it, and so does choosing not to save in
    ''' CheckViewChange. While set and in thumbnail mode, leaving the picture or closing the form
    ''' prompts to save.
    ''' </summary>
    Private emFlagViewChanged As Boolean
    Public m_GPSSelectedFilePath As String
    ''' <summary>
    ''' Folder the Save As dialog opens in. Load sets it to mstrPath and every confirmed Save As
    ''' replaces it with the chosen folder.
    ''' </summary>
    Private emSaveFolderPath As String
    Public emSaveOption As EnumSaveOption
    Private FlagAnimationGIF As Boolean = False
    ''' <summary>
    ''' JPEG options that SavePic hands to ViewSaveOverWriteEx: quality, whether to keep Exif and
    ''' its thumbnail, chroma subsampling and progressive mode. An overwrite replaces the quality
    ''' and Exif flag inside ViewSaveOverWriteEx.
    ''' </summary>
    Public emSaveQuality As Integer
    Public emFlagSaveExif As Boolean
    Public emFlagSaveExifThumbNail As Boolean
    Public emSubSampling As cPublicVar.EnumSubSampling
    Public emJPEGProgressive As Integer
    ''' <summary>
    ''' Working copy of this caller's saved window geometry. Load copies it in, ResizeEnd and
    ''' FormClosing update it, and FormClosed writes it back to the shared per-caller variables.
    ''' </summary>
    Private ImageViewWindowState As System.Windows.Forms.FormWindowState
    Private ImageViewLeft As Integer
    Private ImageViewTop As Integer
    Private ImageViewWidth As Integer
    Private ImageViewHeight As Integer
    Private Const cmdBTratio As Single = 0.86!
    ''' <summary>
    ''' Resize ignores sizes below these limits, and ResizeEnd stores no smaller size than these.
    ''' </summary>
    Private Const MinHeight As Integer = 235
    Private Const MinWidth As Integer = 310
    ''' <summary>
    ''' ViewSaveOverWriteEx builds its temporary JPEG name from this same text, written out
    ''' literally there.
    ''' </summary>
    Public Const strDummyFileName As String = "Tempskyeyeskyeye"

    ''' <summary>
    ''' Saves the current bitmap to strSaveFilePath through ViewSaveOverWriteEx, then updates the
    ''' main window. For Save As (FlagOverWrite False) it retitles this form. If the file went into
    ''' the folder the main window lists, it also refreshes that list and selects the new file. For
    ''' an overwrite it redraws only the thumbnail at PicNumStorage(1). Failures are shown in a
    ''' message box and not thrown.
    ''' </summary>
    Private Sub SavePic(ByVal strSaveFilePath As String, ByVal FlagOverWrite As Boolean)

        Dim strSaveFolderPath As String
        Dim strFileName As String
        Dim strMotoFileName As String
        strSaveFolderPath = GetParentFolderPath(strSaveFilePath)
        strFileName = System.IO.Path.GetFileName(strSaveFilePath)
        ' Path of the picture on screen. It is the source whose metadata the JPEG writer copies
        ' into the saved file.
        strMotoFileName = GetstrFilePath()

        Try
            ' Cleared before the write is tried, so CheckViewChange stops prompting after this
            ' call whether or not the write succeeds.
            emFlagViewChanged = False

            ' Appends a trailing separator, as in C:\pics becoming C:\pics\, so the folder
            ' comparison below uses the same form.
            If strSaveFolderPath.Substring(strSaveFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
                strSaveFolderPath = strSaveFolderPath & strPathSeparatorChar
            End If

            If Not ViewSaveOverWriteEx(hBitmap, strMotoFileName, strSaveFilePath, emSaveQuality, emSubSampling, emFlagSaveExif, emFlagSaveExifThumbNail, FlagOverWrite, emJPEGProgressive) Then
                MessageBox.Show("保存に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If FlagExifDataShow Then
                ExifDataShow(strSaveFilePath, strFileName, ListView1)
            End If
            If Not FlagOverWrite Then
                Me.Text = "サムネイル画像表示" & Space(1) & "[" & strFileName & "]"
                ' The saved file landed in the folder being listed, so the list is reloaded and
                ' the new name is searched for case-insensitively to select it.
                If strSaveFolderPath = mstrPath Then
                    MessageBox.Show("保存しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    frmMain.btnRefresh.PerformClick()
                    Dim strItem As String
                    Dim Ubound As Integer
                    Ubound = GetUbound(strMyFile)

                    ' strMyFile is read from slot 1 upward. The file found in slot i is thumbnail
                    ' i - 1, which is why i - 1 goes into PicNumStorage and EnsureVisible.
                    For i As Integer = 1 To Ubound
                        strItem = strMyFile(i)
                        If strItem <> String.Empty Then
                            If strItem.ToLower = strFileName.ToLower Then
                                frmMain.FlagThumbnailSelected = True
                                SelectedTotalNum = 1

                                PicNumStorage(SelectedTotalNum) = i - 1

                                Call frmMain.ThumbnailPicEnsureVisible(i - 1)

                                frmMain.StatusStripRefresh(frmMain.StatusStrip1)
                                frmMain.PicPanel.Refresh()
                                Exit For
                            End If
                        End If
                    Next

                Else
                    MessageBox.Show("保存しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Saving to another folder leaves the main list unchanged, and the viewer
                    ' position is reset to the first picture.
                    PicNumIndex = 0
                End If
            Else
                ' After an overwrite only the one thumbnail changes. It is addressed by the
                ' selected index offset by frmMain.intFolderKen and by its one-based number.
                Call frmMain.OneThumbNailRefresh(PicNumStorage(1) + frmMain.intFolderKen, PicNumStorage(1) + 1)
                frmMain.PicPanel.Refresh()
                frmMain.StatusStripRefresh(frmMain.StatusStrip1)
                MessageBox.Show("上書き保存しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a GDI bitmap handle to strSaveFilePath in the format named by the upper-cased
    ''' extension. Returns True when a file exists at that path afterwards. JPEG copies the source
    ''' to a temporary file in the target folder (DummyFileCopy adjusts its Exif thumbnail). JPGInfo
    ''' reads quality and density from that copy, and SaveBmpAsJpeg writes with the copy as metadata
    ''' source, falling back to SaveJPGByVBNET when it reports 0. BMP, GIF, PNG and WebP go through
    ''' a managed Bitmap, and TIFF through SaveAsTiff. A zero handle returns False, and exceptions
    ''' show a message and return False.
    ''' </summary>
    Public Function ViewSaveOverWriteEx(ByVal hBitmap As Integer, ByVal strSrcFilePath As String, ByVal strSaveFilePath As String, ByVal tmpSaveQuality As Integer, ByVal tmpSubSampling As cPublicVar.EnumSubSampling, ByVal tmpFlagSaveExif As Boolean, ByVal tmpFlagSaveExifThumbNail As Boolean, ByVal FlagOverWrite As Boolean, ByVal tmpJPRGProgressive As Integer) As Boolean

        Dim lRet As Integer

        Dim PicInfo As PictureInfo

        Dim strSaveFolderPath As String
        Dim strDummyFilePath As String
        Dim strSaveFileName As String
        Dim strExtension As String
        Dim intPallet As Integer
        Dim bmpImage As Bitmap
        Dim strOldSaveFilePath As String = String.Empty
        Dim blnOldSaveFilePathChanged As Boolean = False

        Try
            ' Nothing loaded means nothing to write.
            If hBitmap = 0 Then
                ViewSaveOverWriteEx = False
                Exit Function
            End If
            strSaveFolderPath = GetParentFolderPath(strSaveFilePath)
            If strSaveFolderPath.Substring(strSaveFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
                strSaveFolderPath = strSaveFolderPath & strPathSeparatorChar
            End If

            strSaveFileName = Path.GetFileName(strSaveFilePath)
            strExtension = Path.GetExtension(strSaveFilePath).ToUpper
            Dim strNewSaveFolderPath As String
            Select Case strExtension
                Case ".JPG", ".JPEG"
                    ' The temporary file sits in the target folder and is deleted first, so a
                    ' leftover from an earlier save is never used as the metadata source. It is
                    ' deleted again after the write.
                    strDummyFilePath = strSaveFolderPath & "Tempskyeyeskyeye.jpg"
                    cPublicVar.SafelyFileDelete(strDummyFilePath)
                    Call DummyFileCopy(strSrcFilePath, strDummyFilePath)
                    ' When the target path fails cCheckShiftJIF.CheckShiftJIS, the native writer
                    ' gets the name from GetOneAndOnlyName instead. The intended path is kept so
                    ' the file can be renamed afterwards.
                    If Not cCheckShiftJIF.CheckShiftJIS(strSaveFilePath) Then
                        strOldSaveFilePath = strSaveFilePath
                        Dim strOneAndOnlyName As String = GetOneAndOnlyName(strOldSaveFilePath)
                        If strOneAndOnlyName <> String.Empty Then
                            strSaveFilePath = strOneAndOnlyName
                            blnOldSaveFilePathChanged = True
                        End If
                    End If

                    ' Reads the source's quality and x/y density from the temporary copy into
                    ' PicInfo. The density values are passed straight to SaveBmpAsJpeg.
                    lRet = JPGInfo(strDummyFilePath, 0, 0, PicInfo)

                    ' An overwrite keeps the source's quality but never goes below 60: 45 becomes
                    ' 60 and 85 stays 85. Exif is kept. Save As clamps the chosen quality to
                    ' 0..100, so 120 becomes 100 and -5 becomes 0.
                    If FlagOverWrite Then
                        tmpSaveQuality = PicInfo.quality
                        If PicInfo.quality < 60 Then
                            tmpSaveQuality = 60
                        End If
                        tmpFlagSaveExif = True
                    Else
                        If tmpSaveQuality < 0 Then tmpSaveQuality = 0
                        If tmpSaveQuality > 100 Then tmpSaveQuality = 100
                    End If
                    ' For this writer 1 means success. The checks below treat 0 as failure and
                    ' hand that case to the managed fallback.
                    lRet = SaveBmpAsJpeg(strSaveFilePath, hBitmap, strDummyFilePath, PicInfo.x_dencity, PicInfo.y_dencity, tmpSaveQuality, False, tmpFlagSaveExif, tmpFlagSaveExifThumbNail, tmpSubSampling, tmpJPRGProgressive)

                    ' After a write under the substitute name, the intended file is deleted and
                    ' the new one renamed to the intended file name. If the rename fails or
                    ' throws, lRet becomes 0 and the written file is removed so the fallback
                    ' writer runs.
                    If blnOldSaveFilePathChanged Then
                        Try
                            If lRet = 1 Then
                                cPublicVar.SafelyFileDelete(strOldSaveFilePath)
                                If cPublicVar.SafelyFileReName(strSaveFilePath, strSaveFileName, False) Then
                                    strNewSaveFolderPath = GetParentFolderPath(strSaveFilePath)
                                    If strNewSaveFolderPath.Substring(strNewSaveFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
                                        strNewSaveFolderPath = strNewSaveFolderPath & strPathSeparatorChar
                                    End If

                                    strSaveFilePath = strNewSaveFolderPath & strSaveFileName
                                Else
                                    lRet = 0
                                    cPublicVar.SafelyFileDelete(strSaveFilePath)
                                End If
                            End If
                        Catch
                            lRet = 0
                        End Try
                        ' Restored to the intended target so that both the fallback writer and the
                        ' final existence check use it.
                        strSaveFilePath = strOldSaveFilePath
                    End If

                    If lRet = 0 Then
                        lRet = SaveJPGByVBNET(hBitmap, strDummyFilePath, strSaveFilePath)
                    End If

                    ' The temporary copy is removed on every JPEG outcome. Deletion errors are
                    ' ignored so they cannot turn a good save into a failure.
                    If My.Computer.FileSystem.FileExists(strDummyFilePath) Then
                        Try
                            My.Computer.FileSystem.DeleteFile(strDummyFilePath)
                        Catch
                        End Try
                    End If
                    If lRet = 0 Then
                        ViewSaveOverWriteEx = False
                        Exit Function
                    End If

                ' The non-JPEG branches below that go through a managed Bitmap check no return
                ' value. Their success rests only on the existence test at the end.
                Case ".BMP"
                    bmpImage = GetBitmapImage(hBitmap)
                    bmpImage.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
                    bmpImage.Dispose()

                Case ".GIF"
                    bmpImage = GetBitmapImage(hBitmap)
                    bmpImage.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Gif)
                    bmpImage.Dispose()

                Case ".PNG"
                    bmpImage = GetBitmapImage(hBitmap)
                    bmpImage.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                    bmpImage.Dispose()
                Case ".TIF", ".TIFF"
                    ' TIFF reads the source's info with GetTiffPicInfo and passes its x_dencity
                    ' field as SaveAsTiff's third argument. Here a non-zero result means failure,
                    ' the reverse of the JPEG writer's code.
                    lRet = GetTiffPicInfo(strSrcFilePath, PicInfo, -1)
                    intPallet = PicInfo.x_dencity
                    lRet = SaveAsTiff(strSaveFilePath, hBitmap, intPallet, 0)

                    If lRet <> 0 Then
                        ViewSaveOverWriteEx = False
                        Exit Function
                    End If

                Case ".WEBP"
                    bmpImage = GetBitmapImage(hBitmap)
                    ' WebP is encoded by mWPD.SaveAsWebP from the managed copy, which is disposed
                    ' right after.
                    mWPD.SaveAsWebP(strSaveFilePath, bmpImage)
                    bmpImage.Dispose()

            End Select

            ' The result rests on a file being present at the target path once the chosen writer
            ' has returned.
            ViewSaveOverWriteEx = My.Computer.FileSystem.FileExists(strSaveFilePath)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ViewSaveOverWriteEx = False
        End Try
    End Function

    ''' <summary>
    ''' Draws strFilePath on white into a 160 by 120 24-bit DIB section and writes it as a JPEG at
    ''' quality 95 with 4:4:4 sampling to strThumbnailFilePath. Returns True when that file then
    ''' exists. DrawPic loads the picture into a box of that size and StretchBlt copies it into the
    ''' DIB. Every DC, brush and bitmap made on the way is deselected and deleted, and the HDC taken
    ''' from a Graphics of frmMain is released on both the normal and the exception path.
    ''' </summary>
    Private Function GetExifThumbnailJPGFile(ByVal strFilePath As String, ByVal strThumbnailFilePath As String) As Boolean
        Dim memDC As Integer
        Dim hBitmap As Integer
        Dim DC As Integer
        Dim lpBits As Integer
        Dim BitmapFile As BitmapEx
        Dim OldBmp As Integer
        Dim tmpBmp As Integer
        Dim rect As mPrintPreview.RECTEx
        Dim PicFileSizeH As Integer
        Dim PicFileSizeW As Integer

        Dim pInfo As BITMAPINFO
        Dim OldmemDC As Integer

        Dim tmpBrush As Integer
        Dim OldBrush As Integer
        Dim hDIB As Integer
        Dim hWidth As Integer
        Dim hHeight As Integer

        Dim intOrient As Integer
        Dim intAngle As Integer
        Dim intTemp As Integer
        Dim objDX As System.Drawing.Graphics = frmMain.CreateGraphics()
        hDIB = 0
        Dim StretchMode As Integer = 4
        Try
            GetPicSizeLong(strFilePath, PicFileSizeH, PicFileSizeW)
            ' Both branches end at 160 by 120: 160 * 120 / 160 = 120, and 120 * 160 / 120 = 160.
            If PicFileSizeH > PicFileSizeW Then
                hWidth = 160
                hHeight = hWidth * 120 / 160 '縦サイズも固定
            Else
                hHeight = 120
                hWidth = hHeight * 160 / 120 '縦サイズも固定
            End If

            ' A positive biHeight makes a bottom-up DIB. biCompression 0 is uncompressed BI_RGB,
            ' so CreateDIBSection can allocate plain 24-bit pixels.
            pInfo.Initialize()
            With pInfo.bmiHeader
                .biSize = Marshal.SizeOf(pInfo.bmiHeader)
                .biBitCount = 24
                .biHeight = hHeight
                .biWidth = hWidth
                .biPlanes = 1
                .biCompression = 0
            End With
            ' Text colour, background mode and mapping mode are set on this screen DC. It serves
            ' only as the reference DC for the memory DCs and the DIB below.
            DC = GdiHandles.HdcFromGraphics(objDX)
            SetTextColor(DC, cPublicVar.FromColor(System.Drawing.Color.Black)) '文字色を設定
            SetBkMode(DC, TRANSPARENT) 'モードを背景透過に設定

            SetMapMode(DC, MMETRIC.MM_TEXT) 'ﾏｯﾋﾟﾝｸﾞ ﾓｰﾄﾞを設定
            'データの作成
            If strFilePath <> String.Empty Then
                ' DrawPic returns 0 on success and puts a new bitmap handle in hBitmap, which this
                ' method deletes after copying from it.
                If DrawPic(strFilePath, hBitmap, hWidth, hHeight, True, intOrient, intAngle, intTemp, False) = 0 Then
                    If hBitmap <> 0 Then
                        memDC = CreateCompatibleDC(DC) 'デスクトップと互換性のあるメモリDCの作成
                        tmpBmp = SelectObject(memDC, hBitmap) 'リソースのビットマップの選択

                        Call GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), BitmapFile) 'ビットマップのサイズを取得

                        ' After these two lines PicFileSizeH holds the bitmap's width and
                        ' PicFileSizeW its height. That is the order StretchBlt takes them as
                        ' source width and height further down.
                        PicFileSizeH = BitmapFile.bmWidth  '幅
                        PicFileSizeW = BitmapFile.bmHeight '高さ

                        ' The DIB section is the output that SaveJpeg later encodes. lpBits
                        ' receives its pixel pointer but is not read.
                        hDIB = CreateDIBSection(DC, pInfo, 0, lpBits, 0, 0) '出力先となるDIBセクションを取得

                        If hDIB <> 0 Then

                            OldmemDC = CreateCompatibleDC(DC)
                            OldBmp = SelectObject(OldmemDC, hDIB) '出力先ビットマップを選択
                            SetRect(rect, 0, 0, hWidth, hHeight)
                            ' The whole box is filled white first, so any area the stretched
                            ' picture does not cover stays white in the thumbnail.
                            tmpBrush = CreateSolidBrush(cPublicVar.FromColor(System.Drawing.Color.White)) 'ブラシを生成
                            OldBrush = SelectObject(OldmemDC, tmpBrush)
                            FillRect(OldmemDC, rect, tmpBrush)
                            SelectObject(OldmemDC, OldBrush)
                            DeleteObject(tmpBrush)

                            SetStretchBltMode(OldmemDC, StretchMode) 'イメージをスムーズにする設定
                            SetBrushOrgEx(OldmemDC, 0, 0, 0)
                            StretchBlt(OldmemDC, 0, 0, hWidth, hHeight, memDC, 0, 0, PicFileSizeH, PicFileSizeW, SRCCOPY)
                            SelectObject(OldmemDC, OldBmp)
                            DeleteDC(OldmemDC)

                        End If

                        ' The original bitmap is put back before the DC is deleted. A bitmap still
                        ' selected into a DC cannot be deleted.
                        SelectObject(memDC, tmpBmp)
                        DeleteDC(memDC)
                        DeleteObject(hBitmap)
                    End If
                End If
            End If
            If DC <> 0 Then
                GdiHandles.ReleaseHdcOf(objDX, DC)
                DC = 0
            End If
            objDX.Dispose()
        Catch ex As Exception
            If DC <> 0 Then
                GdiHandles.ReleaseHdcOf(objDX, DC)
            End If
            objDX.Dispose()
            hDIB = 0
            GetExifThumbnailJPGFile = False
            Exit Function
        End Try

        ' Runs only when the DIB was created. The DIB is deleted right after encoding, whether or
        ' not the encoder produced a file.
        If hDIB <> 0 Then
            SaveJpeg(strThumbnailFilePath, hDIB, 0, 95, cPublicVar.EnumSubSampling.MM_444)
            DeleteObject(hDIB)
            If My.Computer.FileSystem.FileExists(strThumbnailFilePath) Then
                GetExifThumbnailJPGFile = True
            Else
                GetExifThumbnailJPGFile = False
            End If
        Else
            GetExifThumbnailJPGFile = False
        End If

    End Function
    ''' <summary>
    ''' Creates the temporary JPEG that ViewSaveOverWriteEx uses as the metadata source. If
    ''' emFlagSaveExifThumbNail is set and the source has no Exif thumbnail, it builds one with
    ''' GetExifThumbnailJPGFile and writes the source plus that thumbnail with AddExifThumbnail. If
    ''' the flag is clear and the source has a thumbnail, RemoveExifThumbnail writes a copy without
    ''' it. When neither step ends early, including after any exception, it falls back to a plain
    ''' overwriting copy.
    ''' </summary>
    Private Sub DummyFileCopy(ByVal strFilePath As String, ByVal strDummyFilePath As String)

        Dim strExtension As String
        Dim blnExifThumbNail As Boolean
        Dim strFolderPath As String
        Dim strDummyName As String
        Dim strThumbnailFilePath As String

        strExtension = GetKAKUTYOSI(strFilePath)
        Try
            If strExtension = ".JPG" Or strExtension = ".JPEG" Then
                blnExifThumbNail = IsExifThumbnailExist(strFilePath)
                If emFlagSaveExifThumbNail Then 'ExifのthumbnailをJPEGにする
                    If Not blnExifThumbNail Then 'Exifのthumbnailがない時
                        strFolderPath = GetParentFolderPath(strDummyFilePath)
                        strDummyName = System.IO.Path.GetFileNameWithoutExtension(strDummyFilePath)
                        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
                            strFolderPath = strFolderPath & strPathSeparatorChar
                        End If
                        ' The helper thumbnail sits next to the temporary file with
                        ' "Thumbnail.jpg" added to its base name, and is deleted once used.
                        strThumbnailFilePath = strFolderPath & strDummyName & "Thumbnail.jpg"
                        If GetExifThumbnailJPGFile(strFilePath, strThumbnailFilePath) Then
                            If AddExifThumbnail(strFilePath, strDummyFilePath, strThumbnailFilePath) Then
                                Try
                                    My.Computer.FileSystem.DeleteFile(strThumbnailFilePath)
                                Catch
                                End Try
                                ' Leaves before the plain copy at the end, which would otherwise
                                ' replace the file AddExifThumbnail just wrote.
                                Exit Sub
                            Else

                                Try
                                    My.Computer.FileSystem.DeleteFile(strThumbnailFilePath)
                                Catch
                                End Try
                            End If
                        End If
                    End If
                Else
                    If blnExifThumbNail Then 'Exifのthumbnailがある時(削除）
                        If RemoveExifThumbnail(strFilePath, strDummyFilePath) Then
                            Exit Sub
                        End If
                    End If
                End If

            End If
        Catch
        End Try
        ' Reached on every path that did not leave early, and after exceptions too, since the
        ' Catch above is empty.
        My.Computer.FileSystem.CopyFile(strFilePath, strDummyFilePath, True)
    End Sub
    ''' <summary>
    ''' Managed fallback JPEG writer. It converts the handle to a Bitmap, copies each property item
    ''' from the file at strSrcFilePath onto it unchanged, and saves with GDI+'s default JPEG
    ''' settings. Returns 1 on success and 0 when the conversion yields Nothing or anything throws,
    ''' matching the lRet codes in ViewSaveOverWriteEx.
    ''' </summary>
    Private Function SaveJPGByVBNET(ByVal hBitmap As Integer, ByVal strSrcFilePath As String, ByVal strSaveFilePath As String) As Integer
        Try
            Dim srcBitmap As Bitmap
            srcBitmap = Nothing
            Dim dstBitmap As Bitmap

            ' A missing source file is not an error. The picture is then saved without copied
            ' metadata.
            If My.Computer.FileSystem.FileExists(strSrcFilePath) Then
                srcBitmap = New Bitmap(strSrcFilePath)
            End If
            dstBitmap = GetBitmapImage(hBitmap)
            If dstBitmap Is Nothing Then
                If srcBitmap IsNot Nothing Then
                    srcBitmap.Dispose()
                End If
                SaveJPGByVBNET = 0
                Exit Function
            End If

            If srcBitmap IsNot Nothing Then
                If srcBitmap.PropertyItems IsNot Nothing And srcBitmap.PropertyItems.Length > 0 Then
                    Dim existingProperty As PropertyItem
                    For Each existingProperty In srcBitmap.PropertyItems
                        dstBitmap.SetPropertyItem(existingProperty)
                    Next
                End If
                srcBitmap.Dispose()
                srcBitmap = Nothing
            End If

            ' The source Bitmap was disposed above, so the file it read from can be overwritten or
            ' deleted by the caller after this save.
            dstBitmap.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)

            dstBitmap.Dispose()

            SaveJPGByVBNET = 1

        Catch
            SaveJPGByVBNET = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns a managed Bitmap built from the GDI handle by GdiHandles.BitmapFromHBitmap. The
    ''' hBitmap argument is not deleted here, and callers go on deleting it themselves. The palette
    ''' handle that GetBppPallet returns is freed once the conversion is done.
    ''' </summary>
    Public Function GetBitmapImage(ByVal hBitmap As Integer) As Bitmap
        Dim cBitPerPixel As Integer
        Dim HasPallet As Boolean
        Dim hPalette As Integer
        Dim bmpImage As Bitmap
        GetBppPallet(hBitmap, cBitPerPixel, HasPallet, hPalette)
        bmpImage = GdiHandles.BitmapFromHBitmap(hBitmap)
        FreePallet(hPalette)
        Return bmpImage
    End Function

    ''' <summary>
    ''' Puts every Exif row on the clipboard as name, tab, value and CRLF. A row "Width" with "640"
    ''' becomes "Width\t640\r\n". The shared string buffer is emptied afterwards.
    ''' </summary>
    Private Sub ListViewExifCopy()
        Dim l As Integer

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        With ListView1
            strExifInfo = ""
            For l = 0 To .Items.Count - 1
                strExifInfo = strExifInfo & .Items(l).Text & vbTab & .Items(l).SubItems(1).Text & vbCrLf
            Next l
        End With

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(strExifInfo)

        strExifInfo = ""

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdExifCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExifCopy.Click
        ListViewExifCopy()
    End Sub
    ''' <summary>
    ''' Enables or disables cmdBack and cmdForward for PicNumIndex. Back is off at position 0.
    ''' Forward is off once the index reaches the last position: the upper bound of strMyFile minus
    ''' one in list mode (upper bound 5 gives a last index of 4), or the upper bound of
    ''' frmGoogleMap.Q plus one otherwise.
    ''' </summary>
    Private Sub SetCmdBackForwardEnabledChange()
        Dim Ubound As Integer

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            Ubound = GetUbound(strMyFile) - 1
        Else
            Ubound = GetUbound(frmGoogleMap.Q) + 1
        End If
        cmdBack.Enabled = True
        cmdForward.Enabled = True
        ' At position 0 the method returns before the forward check, so Forward keeps the enabled
        ' state set just above.
        If PicNumIndex <= 0 Then
            cmdBack.Enabled = False
            Exit Sub
        End If
        If PicNumIndex >= Ubound Then
            cmdForward.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Turns a zero-based position into a file name. In list mode it also writes Index into
    ''' PicNumStorage(1), so every call moves the main form's selection, and reads strMyFile(Index +
    ''' 1). In map mode the position goes through frmGoogleMap.Q and PicNumStorage to a strMyFile
    ''' slot. A position past the upper bound of frmGoogleMap.Q gives an empty string.
    ''' </summary>
    Private Function GetPicFileName(ByVal Index As Object) As String
        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            PicNumStorage(1) = Index
            GetPicFileName = strMyFile(Index + 1)
        Else
            If Index <= GetUbound(frmGoogleMap.Q) Then
                GetPicFileName = strMyFile(PicNumStorage(frmGoogleMap.Q(Index)) + 1)
            Else
                GetPicFileName = String.Empty
            End If

        End If
    End Function
    ''' <summary>
    ''' Last valid PicNumIndex: frmMain.intFileKen - 1 in list mode (10 files give 9), or the upper
    ''' bound of frmGoogleMap.Q in map mode.
    ''' </summary>
    Private Function GetLastPicNUmIndex() As Integer
        Dim Ubound As Integer

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            Ubound = frmMain.intFileKen - 1
        Else
            Ubound = GetUbound(frmGoogleMap.Q)
        End If
        GetLastPicNUmIndex = Ubound

    End Function
    ''' <summary>
    ''' Each navigation handler asks CheckViewChange first. Choosing Cancel at the save prompt keeps
    ''' the current picture and index untouched.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        Dim strNextPic As String

        If CheckViewChange() Then

            PicNumIndex = 0
            SetCmdBackForwardEnabledChange()

            strNextPic = GetPicFileName(PicNumIndex)

            Call ReadFile(strNextPic)
            emStatusStripRefresh()
        End If
    End Sub
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Dim strNextPic As String

        If CheckViewChange() Then

            PicNumIndex = PicNumIndex - 1
            ' Stepping back from 0 is undone and nothing is reloaded.
            If PicNumIndex < 0 Then
                PicNumIndex = 0
                Exit Sub
            End If

            SetCmdBackForwardEnabledChange()

            strNextPic = GetPicFileName(PicNumIndex)

            Call ReadFile(strNextPic)
            emStatusStripRefresh()
        End If
    End Sub
    Public Function GetstrFilePathEx() As Object
        Return GetstrFilePath()
    End Function
    ''' <summary>
    ''' Returns whether the caller may leave the current picture. The prompt appears only in list
    ''' mode, only when IsWPD rejects the listed path, and only when emFlagViewChanged is set.
    ''' SaveAs passes on its own result, so cancelling that dialog keeps the picture. Save
    ''' overwrites and goes on. NoSave drops the changes. Cancel returns False, which FormClosing
    ''' also uses to keep the window open.
    ''' </summary>
    Private Function CheckViewChange() As Boolean

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            If Not IsWPD(frmMain.m_Csh.Path) Then
                If emFlagViewChanged Then
                    frmImageViewSaveComfirm.ShowDialog()
                    Select Case emSaveOption
                        Case EnumSaveOption.MM_SaveAs
                            CheckViewChange = SaveAs()
                            Exit Function
                        Case EnumSaveOption.MM_Save
                            ' Goes through the menu handler, which refuses missing and HEIC files.
                            ' Leaving is allowed even when that save did not happen.
                            Call mnuSave.PerformClick()
                            CheckViewChange = True
                            Exit Function
                        Case EnumSaveOption.MM_NoSave
                            emFlagViewChanged = False
                            CheckViewChange = True
                            Exit Function
                        Case EnumSaveOption.MM_Cancel
                            CheckViewChange = False
                            Exit Function
                    End Select
                End If
            End If
        End If
        CheckViewChange = True

    End Function
    Private Sub cmdForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdForward.Click

        Dim strNextPic As String

        If CheckViewChange() Then

            Dim iLastPicNumIndex As Integer

            ' The index is advanced before the bound check and pulled back when it passes the end,
            ' so Forward at the last picture does nothing.
            PicNumIndex = PicNumIndex + 1
            iLastPicNumIndex = GetLastPicNUmIndex()
            If PicNumIndex > iLastPicNumIndex Then
                PicNumIndex = iLastPicNumIndex
                Exit Sub
            End If
            SetCmdBackForwardEnabledChange()
            strNextPic = GetPicFileName(PicNumIndex)

            Call ReadFile(strNextPic)
            emStatusStripRefresh()
        End If
    End Sub
    Private Sub cmdLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLast.Click
        Dim strNextPic As String

        If CheckViewChange() Then
            PicNumIndex = GetLastPicNUmIndex()
            SetCmdBackForwardEnabledChange()
            strNextPic = GetPicFileName(PicNumIndex)
            Call ReadFile(strNextPic)
            emStatusStripRefresh()
        End If
    End Sub
    ''' <summary>
    ''' Updates the status strip, shows the new picture's Exif in frmMain's list view, and moves the
    ''' selection in whichever form opened this viewer. Me.Select brings keyboard input back to this
    ''' form after those calls touched the other forms.
    ''' </summary>
    Public Sub emStatusStripRefresh()
        Dim strNextPic As String
        StatusStripRefresh()
        strNextPic = GetPicFileName(PicNumIndex)
        ExifDataShow((mstrPath & strNextPic), strNextPic, frmMain.ListView1)

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            frmMain.ThumbNailRefresh(PicNumIndex)
            frmMain.StatusStripRefresh(frmMain.StatusStrip1)
        Else
            frmGoogleMap.RefreshSelectedThumbNailFromImageView(PicNumIndex)
        End If
        Call Me.Select()
    End Sub
    ''' <summary>
    ''' Fills the status strip with file size, pixel size (bW by bH) and last write time. When the
    ''' file is missing it blanks the three fields, leaving only their labels.
    ''' </summary>
    Private Sub StatusStripRefresh()

        Dim strFileKind As String

        Dim strFilePath As String = String.Empty

        ' In recycle-bin mode strMyFile entries are used as full paths, found through
        ' PicNumStorage(1) + 1 rather than through the viewer index.
        If FlagRecycleBin = False Then
            strFilePath = mstrPath & GetPicFileName(PicNumIndex)
        Else
            strFilePath = strMyFile(PicNumStorage(1) + 1)
        End If

        If File.Exists(strFilePath) Then
            With StatusStrip1

                Dim fi As FileInfo = New FileInfo(strFilePath)

                Dim lngFileSize As Integer

                lngFileSize = CInt(fi.Length)

                ' Rounds up to whole kilobytes: 1,500 bytes gives (1500 + 1023) \ 1024 = 2 KB.
                lngFileSize = CInt((fi.Length + 1023) \ 1024)

                strFileKind = CStr(lngFileSize) & "KB"

                ' From 1024 KB upward the size is shown in MB with two decimals: 2,000,000 bytes
                ' gives 1954 KB, and 1954 / 1024 shows as 1.91MB.
                If lngFileSize >= 1024 Then
                    Dim sngFile2 As Single
                    sngFile2 = CSng(lngFileSize / 1024)
                    sngFile2 = CSng(Math.Round(sngFile2, 2))
                    strFileKind = sngFile2.ToString & "MB"
                End If
                .Items.Item(0).Text = "画像容量：" & Space(1) & strFileKind
                .Items.Item(1).Text = "画像サイズ：" & Space(1) & bW.ToString & "×" & bH.ToString
                ' ファイルの更新日時を取得し表示する
                Dim FileOnWriteTime As DateTime = File.GetLastWriteTime(strFilePath)
                .Items.Item(2).Text = "更新日時：" & Space(1) & FileOnWriteTime.ToString

                .Invalidate()
            End With

        Else

            'ファイルがないので

            With StatusStrip1
                strFileKind = ""
                .Items.Item(0).Text = "画像容量：" & Space(1)
                .Items.Item(1).Text = "画像サイズ：" & Space(1)
                .Items.Item(2).Text = "更新日時：" & Space(1)
            End With
        End If

    End Sub
    Public Sub mnuExifAllCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExifAllCopy.Click
        ListViewExifCopy()
    End Sub
    Private Sub cmd拡大_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn拡大.Click
        拡大描画()
    End Sub
    Private Sub cmd縮小_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn縮小.Click
        縮小描画(False)
    End Sub
    Private Sub cmd全体表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn全体表示.Click
        縮小描画(True)
    End Sub
    ''' <summary>
    ''' Closing is refused when the save prompt is cancelled. Otherwise the window state and Exif
    ''' panel width are remembered and the GDI bitmap is freed.
    ''' </summary>
    Private Sub ImageView_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If CheckViewChange() = False Then
            e.Cancel = True
            Exit Sub
        End If

        DoOpacity(Me)
        ImageViewWindowState = Me.WindowState

        PanelExifWidth = Split.Panel2.ClientRectangle.Width
        If hBitmap <> 0 Then
            DeleteObject(hBitmap)
            hBitmap = 0
        End If
    End Sub
    ''' <summary>
    ''' FlagFormShown turns on the Resize handler and stops ArrangeImageView from moving the
    ''' splitter again. The picture itself is first read here, after Load has sized the window.
    ''' </summary>
    Private Sub ImageView_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        FlagResize = False
        FlagFormShown = True

        Dim PicName As String
        PicName = GetPicFileName(PicNumIndex)
        ReadFile(PicName)

    End Sub

    ''' <summary>
    ''' Prepares the window before it is first drawn. List mode takes the start index from
    ''' PicNumStorage(1) and the first set of saved bounds, and enables save, delete and location
    ''' items. Map mode takes frmGoogleMap.GetSelectedPicIndex and the second set of bounds, and
    ''' disables them. FlagResize stays True until the end so that Resize events raised by SetBounds
    ''' and WindowState do not re-lay out mid-setup.
    ''' </summary>
    Private Sub ImageView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Opacity = 100
        Me.Visible = False
        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            If IsWPD(frmMain.m_Csh.Path) = True Then
                mnuSave.Enabled = False
                mnuSaveAs.Enabled = False
            Else
                mnuSave.Enabled = True
                mnuSaveAs.Enabled = True
            End If
        End If
        LabelMessage.Visible = False
        VScroll1.Visible = False
        HScroll1.Visible = False
        PicCorner.Visible = False
        ' Resets both scrollbars under FlagScroll so their ValueChanged handlers do not call
        ' ScrollChange.
        FlagScroll = True
        VScroll1.Value = 0
        HScroll1.Value = 0
        FlagScroll = False
        FlagLineMove1 = False
        lblHEICMessage.Visible = False
        lblHEICMessage.Parent = Split.Panel1
        FlagPictHasFocus = False
        ToolTip1.SetToolTip(btnCopy, "画像コピー")
        ToolTip1.SetToolTip(btnPreview, "画像印刷")

        FlagFormShown = False

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then

            PicNumIndex = PicNumStorage(1)

            ImageViewWindowState = m_ImageViewWindowState1
            ImageViewLeft = m_ImageViewLeft1
            ImageViewTop = m_ImageViewTop1
            ImageViewWidth = m_ImageViewWidth1
            ImageViewHeight = m_ImageViewHeight1
            mnuSave.Enabled = True
            mnuSaveAs.Enabled = True
            撮影位置表示ToolStripMenuItem.Enabled = True

            If FlagRecycleBin Then
                mnuPicDelete.Enabled = False
            Else
                mnuPicDelete.Enabled = True
            End If

        Else
            PicNumIndex = frmGoogleMap.GetSelectedPicIndex()

            ImageViewWindowState = m_ImageViewWindowState2
            ImageViewLeft = m_ImageViewLeft2
            ImageViewTop = m_ImageViewTop2
            ImageViewWidth = m_ImageViewWidth2
            ImageViewHeight = m_ImageViewHeight2

            mnuSave.Enabled = False
            mnuSaveAs.Enabled = False
            撮影位置表示ToolStripMenuItem.Enabled = False
            mnuPicDelete.Enabled = False

        End If

        hBitmap = 0 : hDIB = 0

        FlagPicMoveX = False
        FlagPicMoveY = False

        With ListView1
            .View = System.Windows.Forms.View.Details
            .FullRowSelect = True
            .GridLines = True
            .MultiSelect = True

            .LabelEdit = False
        End With

        Dim strNextPic As String
        Dim strFilePath As String
        strNextPic = GetPicFileName(PicNumIndex)
        If Not FlagRecycleBin Then
            strFilePath = mstrPath & strNextPic
        Else
            strFilePath = strNextPic
        End If

        Me.Text = "サムネイル画像表示" & Space(1) & "[" & strNextPic & "]"
        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            frmMain.FlagImageViewShow = True
        End If

        FlagResize = True

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            ' When the stored bounds fail frmMain.IsLocationValid, frmMain repositions the viewer
            ' before the bounds below are applied.
            If Not frmMain.IsLocationValid(ImageViewLeft, ImageViewTop, ImageViewWidth, ImageViewHeight, ImageViewWindowState) Then
                If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
                    frmMain.SetImageView1WindowPos()
                Else
                    frmMain.SetImageView2WindowPos()
                End If

            End If
        End If

        ' A window closed while minimized reopens in normal state at its stored bounds.
        If ImageViewWindowState = FormWindowState.Normal Or ImageViewWindowState = FormWindowState.Minimized Then
            Me.SetBounds(ImageViewLeft, ImageViewTop, ImageViewWidth, ImageViewHeight)

            Me.WindowState = FormWindowState.Normal
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height

        ElseIf ImageViewWindowState = FormWindowState.Maximized Then

            ' Bounds are set before maximizing so that restoring later returns to them. The client
            ' size is recorded first for the Resize handler's maximized-to-normal case.
            Me.SetBounds(ImageViewLeft, ImageViewTop, ImageViewWidth, ImageViewHeight)
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height

            Me.WindowState = ImageViewWindowState

        End If

        ' Only the first load in the process seeds these shared values. Later windows inherit what
        ' the previous one left.
        If Not FlagImageViewOnceLoad Then
            PanelExifWidth = 225
            FlagExifDataShow = m_ImageViewExifShow
            FlagImageViewOnceLoad = True
        End If

        Me.Visible = True
        Me.Refresh()
        Pict.Refresh()
        Call ArrangeImageView(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        ' Lets pending layout and painting run, so the panel sizes FixChangeSizeRate measures are
        ' the final ones.
        System.Windows.Forms.Application.DoEvents()
        Call FixChangeSizeRate()
        ' Under Mono, Visible = True above already raised Shown, which read the picture before this layout.
        Call 縮小描画(True)

        Call ShowlblHEICMessage(strFilePath)

        If FlagExifDataShow Then
            System.Windows.Forms.Application.DoEvents()
            strNextPic = GetPicFileName(PicNumIndex)
            If Not FlagRecycleBin Then
                strFilePath = mstrPath & strNextPic
            Else
                strFilePath = strNextPic
            End If
        End If
        Call StatusStripRefresh()

        ' Starting values for the Resize handler, which uses them to spot and handle a restore
        ' from maximized.
        OldWindowState = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If
        FlagResize = False
        FlagImageViewOnceLoad = True

        ' The first Save As opens in the folder being listed.
        emSaveFolderPath = mstrPath

        Call SetCmdBackForwardEnabledChange()
    End Sub

    Private Sub Pict_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pict.HandleDestroyed
    End Sub
    ''' <summary>
    ''' All drawing of the picture goes through PicturePaint, so scrolling and zooming only change
    ''' fields and call Pict.Refresh.
    ''' </summary>
    Private Sub Pict_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pict.Paint

        PicturePaint(e.Graphics)
    End Sub
    ''' <summary>
    ''' Lays out the window for a client area of emScaleWidth by emScaleHeight. It centres cmdPic,
    ''' puts cmdPic2 beside it or on a second row, sizes the split container between toolbar and
    ''' status strip, and shows or collapses the Exif panel and rebuilds its columns. It records
    ''' Pict's client size in MaxPictW/MaxPictH, which FixChangeSizeRate and the zoom methods need,
    ''' so it must run before them after any size change.
    ''' </summary>
    Private Sub ArrangeImageView(ByVal emScaleWidth As Integer, ByVal emScaleHeight As Integer)
        Dim lngLeft As Integer
        Dim lngPicTop As Integer
        Dim lngPic2Top As Integer
        Dim lngPicBtnTop As Integer
        Dim lngTempLeft As Integer
        Dim lngSplittertop As Integer

        lngPicBtnTop = btnCopy.Top
        lngSplittertop = Split.Top

        If FlagExifDataShow Then
            Split.Panel2Collapsed = False
            ' With a 1000-wide client, a 225-wide Exif panel and a 300-wide cmdPic, the left edge
            ' is (1000 - 225 - 300) / 2, about 238.
            lngLeft = (emScaleWidth - Split.Panel2.ClientRectangle.Width - cmdPic.Width) / 2
        Else
            Split.Panel2Collapsed = True
            ' Without the panel: (1000 - 300) / 2 - 100 = 250.
            lngLeft = ((emScaleWidth - cmdPic.Width) / 2) - 100
        End If

        ' Keeps cmdPic at least 5 pixels to the right of btnCopy.
        If lngLeft < (btnCopy.Left + btnCopy.Width + 5) Then
            lngLeft = btnCopy.Left + btnCopy.Width + 5
        End If
        ' Both buttons fit on one row when cmdPic, a 50-pixel gap, cmdPic2 and 5 more pixels end
        ' left of the close button. Otherwise the split container and cmdPic2 move down by
        ' cmdPic.Height + 5 and cmdPic2 starts at x = 16.
        If (lngLeft + cmdPic.Width + cmdPic2.Width + 50 + 5) < (emScaleWidth - 閉じる.Width - 18) Then
            lngPicTop = lngSplittertop
            lngPic2Top = lngPicBtnTop
            lngTempLeft = lngLeft + cmdPic.Width + 50
        Else
            lngPicTop = lngSplittertop + cmdPic.Height + 5
            lngPic2Top = lngPicBtnTop + cmdPic.Height + 5
            lngTempLeft = 16
        End If

        ' Marks that the splitter is being moved by code, so Split_SplitterMoved does not start
        ' another layout and refit.
        FlagSplitter = True

        Split.SetBounds(0, lngPicTop, emScaleWidth, emScaleHeight - StatusStrip1.Height - lngPicTop)

        FlagSplitter = False

        StatusStrip1.SetBounds(0, Split.Top + Split.Height, Me.ClientRectangle.Width, StatusStrip1.Height)
        Pict.SetBounds(0, 0, Split.Panel1.ClientRectangle.Width, Split.Panel1.ClientRectangle.Height)

        ' Only before the form is shown is the splitter placed from the remembered panel width. If
        ' that leaves 5 pixels or less for the picture, the panel takes a tenth of the width
        ' instead: a width of 800 with 798 remembered gives a panel of 80 and a splitter at 720.
        If Not FlagFormShown Then
            If Split.ClientRectangle.Width - PanelExifWidth <= 5 Then
                PanelExifWidth = Split.ClientRectangle.Width / 10
            End If

            Split.SplitterDistance = Split.ClientRectangle.Width - PanelExifWidth
        End If
        If FlagExifDataShow Then
            cmdExifShowToggle.Text = "Exif情報非表示"
            cmdExifShowToggle.Refresh()
            cmdExifCopy.Top = 5

            ' When the Exif panel is wide enough, the copy button is right-aligned with the GPS
            ' button just left of it. In a narrower panel the copy button moves to x = 0 and the
            ' GPS button is hidden.
            If panelExif.ClientRectangle.Width - btnCopy.Width - 5 > 0 Then
                cmdExifCopy.Left = panelExif.ClientRectangle.Width - cmdExifCopy.Width - 5

                btnAddGPSData.Left = cmdExifCopy.Left - btnAddGPSData.Width - 2
                btnAddGPSData.Visible = True
            Else
                cmdExifCopy.Left = 0
                btnAddGPSData.Visible = False
            End If

            cmdExifCopy.Refresh()
            ListView1.Left = 0
            ListView1.Top = 33
            ListView1.Width = Split.Panel2.ClientRectangle.Width - 2
            ListView1.Height = Split.Panel2.ClientRectangle.Height - ListView1.Top

            Dim ListWidthclient As Integer

            ListWidthclient = ListView1.Width

            ' Columns are rebuilt on every layout. The name column gets 42% of the width. The
            ' value column gets 56% when 58% is over 220 pixels, otherwise a fixed 220. A 500-wide
            ' list gives 210 and 280, and a 300-wide list gives 126 and 220, which then scrolls
            ' sideways.
            ListView1.Columns.Clear()
            'コラムの作成
            ListView1.Columns.Add("項目名", CInt(0.42 * ListWidthclient), HorizontalAlignment.Left)
            If 0.58 * ListWidthclient > 220 Then
                ListView1.Columns.Add("情報", CInt(0.56 * ListWidthclient), HorizontalAlignment.Left)
            Else
                ListView1.Columns.Add("情報", 220, HorizontalAlignment.Left)
            End If

            panelExif.Visible = True
            panelExif.Refresh()

            閉じる.Left = emScaleWidth - 閉じる.Width - 18

            閉じる.Refresh()
        Else
            cmdExifShowToggle.Text = "Exif情報表示"
            cmdExifShowToggle.Refresh()
            panelExif.Visible = False
            閉じる.Left = emScaleWidth - 閉じる.Width - 18
            閉じる.Refresh()
        End If

        cmdPic.Left = lngLeft
        cmdPic.Refresh()

        cmdPic2.Left = lngTempLeft
        cmdPic2.Top = lngPic2Top
        cmdPic2.Refresh()

        ' Measured after Pict has been resized to the left split panel, so zoom decisions use the
        ' current viewport.
        MaxPictW = Pict.ClientRectangle.Width
        MaxPictH = Pict.ClientRectangle.Height

    End Sub
    ''' <summary>
    ''' After Shown, and outside Load, re-lays out the window and fits the picture to it again,
    ''' resetting the zoom. Minimized windows are skipped. Windows smaller than MinWidth or
    ''' MinHeight are skipped too, with only OldWindowState updated. On Error Resume Next lets a
    ''' failing control call leave the rest of the layout running.
    ''' </summary>
    Private Sub ImageView_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        'windowstateがノーマルの時
        Dim lngWidth As Integer
        Dim lngHeight As Integer

        On Error Resume Next
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        If FlagResize Then Exit Sub

        If Not FlagFormShown Then Exit Sub

        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' On a restore from maximized, the client size recorded while last in normal state is used
        ' for the layout.
        If OldWindowState = FormWindowState.Maximized And Me.WindowState = FormWindowState.Normal Then

            lngWidth = OldScaleWidth
            lngHeight = OldScaleHeight

        Else
            If Me.Width < MinWidth Then
                OldWindowState = FormWindowState.Normal
                Exit Sub
            End If

            If Me.Height < MinHeight Then
                OldWindowState = FormWindowState.Normal
                Exit Sub
            End If

            lngWidth = Me.ClientRectangle.Width
            lngHeight = Me.ClientRectangle.Height
        End If

        ArrangeImageView(lngWidth, lngHeight)

        ' Without a loaded picture the "no image" label is centred again and the size is zeroed,
        ' so the status strip shows 0 by 0.
        If Not FlaghBitMapSuccess Then
            With LabelMessage
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, 0, 0, Windows.Forms.BoundsSpecified.Location)
                .Visible = True
            End With
            bW = 0
            bH = 0
        End If
        Call FixChangeSizeRate()
        Call 縮小描画(True, False)
        Pict.Refresh()

        ' Remembered for the next Resize, which needs them to handle a restore from maximized.
        OldWindowState = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If
    End Sub
    ''' <summary>
    ''' Reloads this window's Exif list for the current picture when the panel is shown. It is
    ''' public so other forms can call it after changing the file's metadata.
    ''' </summary>
    Public Sub ExifDataRefresh()

        Dim strFilePath As String
        Dim strNextPic As String
        strNextPic = GetPicFileName(PicNumIndex)
        If Not FlagRecycleBin Then
            strFilePath = mstrPath & strNextPic
        Else
            strFilePath = strNextPic
        End If

        If FlagExifDataShow Then
            ExifDataShow(strFilePath, strNextPic, ListView1)
        End If

    End Sub
    ''' <summary>
    ''' Re-lays out after the Exif panel was shown or hidden, fits the picture to the new picture
    ''' area, and fills the list when shown. The DoEvents calls let the collapsed or expanded split
    ''' panel settle before FixChangeSizeRate measures it.
    ''' </summary>
    Private Sub ExifDataVisible(ByVal blnShow As Boolean)

        Dim strNextPic As String
        Dim strFilePath As String
        Dim lngWidth As Integer
        Dim lngHeight As Integer

        lngWidth = Me.ClientRectangle.Width
        lngHeight = Me.ClientRectangle.Height

        Call ArrangeImageView(lngWidth, lngHeight)

        If Not FlaghBitMapSuccess Then
            With LabelMessage
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, 0, 0, Windows.Forms.BoundsSpecified.Location)
                .Visible = True
            End With
            bW = 0
            bH = 0
        End If
        System.Windows.Forms.Application.DoEvents()
        Call FixChangeSizeRate()
        縮小描画(True, True)

        System.Windows.Forms.Application.DoEvents()
        strNextPic = GetPicFileName(PicNumIndex)
        If Not FlagRecycleBin Then
            strFilePath = mstrPath & strNextPic
        Else
            strFilePath = strNextPic
        End If

        If blnShow Then
            ExifDataShow(strFilePath, strNextPic, ListView1)
        End If
    End Sub
    ''' <summary>
    ''' The flag is shared, so the choice also carries over to the next window opened.
    ''' </summary>
    Private Sub cmdExifShowToggle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExifShowToggle.Click

        If FlagExifDataShow Then
            FlagExifDataShow = False
            ExifDataVisible(False)
        Else
            FlagExifDataShow = True
            ExifDataVisible(True)
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the picture toggles the Exif panel in the same way as the toggle button.
    ''' </summary>
    Private Sub Pict_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Pict.DoubleClick
        If FlagExifDataShow Then
            FlagExifDataShow = False
            ExifDataVisible(False)
        Else
            FlagExifDataShow = True
            ExifDataVisible(True)
        End If
    End Sub
    ''' <summary>
    ''' Writes Exif visibility and this caller's window geometry back to the shared variables that
    ''' the next Load reads.
    ''' </summary>
    Private Sub ImageView_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            frmMain.FlagImageViewShow = False
        End If

        m_ImageViewExifShow = FlagExifDataShow

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then

            m_ImageViewWindowState1 = ImageViewWindowState
            m_ImageViewLeft1 = ImageViewLeft
            m_ImageViewTop1 = ImageViewTop
            m_ImageViewWidth1 = ImageViewWidth
            m_ImageViewHeight1 = ImageViewHeight

        Else

            m_ImageViewWindowState2 = ImageViewWindowState
            m_ImageViewLeft2 = ImageViewLeft
            m_ImageViewTop2 = ImageViewTop
            m_ImageViewWidth2 = ImageViewWidth
            m_ImageViewHeight2 = ImageViewHeight

        End If

    End Sub
    Public Sub mnuCopyShortCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopyShortCut.Click
        btnCopy.PerformClick()
    End Sub
    Public Sub mnuPicDeleteShortCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPicDeleteShortCut.Click
        Call mnuPicDelete_Click(mnuPicDelete, New System.EventArgs())
    End Sub
    Public Sub mnuForwardShortCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuForwardShortCut.Click
        cmdForward.PerformClick()
    End Sub
    Public Sub mnuBackwardShortCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBackwardShortCut.Click
        cmdBack.PerformClick()
    End Sub
    Public Sub mnuCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopy.Click
        btnCopy.PerformClick()
    End Sub
    Public Sub mnuBackward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBackward.Click
        cmdBack.PerformClick()
    End Sub
    Public Sub mnuForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuForward.Click
        cmdForward.PerformClick()
    End Sub

    ''' <summary>
    ''' In list mode frmMain.ThumbnailPicDelete does the deleting and reports success. In map mode
    ''' nothing is deleted here and PicChange runs at once.
    ''' </summary>
    Public Sub mnuPicDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPicDelete.Click

        '削除したら

        Dim blnResult As Boolean

        If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
            blnResult = frmMain.ThumbnailPicDelete(Me)
        Else
            blnResult = True
        End If

        If blnResult = True Then
            PicChange()
        End If

    End Sub
    ''' <summary>
    ''' Moves the viewer to a valid picture after the list has changed. With no files left it frees
    ''' the bitmap, clears the Exif list and redraws the main thumbnails. Otherwise it keeps
    ''' PicNumIndex, or wraps to 0 when the index is now past the end, selects that one thumbnail
    ''' and reloads. Example: with 5 files and the last one (index 4) deleted, intFileKen is 4 and 4
    ''' + 1 &gt; 4, so the viewer shows index 0.
    ''' </summary>
    Public Sub PicChange()
        Dim Ubound As Integer

        Ubound = frmMain.intFileKen

        If Ubound = 0 Then
            If hBitmap <> 0 Then
                DeleteObject(hBitmap)
                hBitmap = 0

                Pict.Refresh()
            End If

            ListView1.Items.Clear()
            frmMain.ThumbNailRefreshFromOffScreen(frmMain.PicPanel.CreateGraphics)
            Exit Sub
        End If

        Dim strNextPic As String

        If PicNumIndex + 1 > Ubound Then
            PicNumIndex = 0
            PicNumStorage(1) = PicNumIndex

            strNextPic = strMyFile(PicNumIndex + 1)
            SelectedTotalNum = 1
            frmMain.FlagThumbnailSelected = True

        Else
            PicNumStorage(1) = PicNumIndex
            strNextPic = strMyFile(PicNumIndex + 1)
            SelectedTotalNum = 1
            frmMain.FlagThumbnailSelected = True

        End If

        ReadFile(strNextPic)
        emStatusStripRefresh()

    End Sub
    ''' <summary>
    ''' Left button with a loaded picture starts a drag on each axis that currently has a visible
    ''' scrollbar. The right button in list mode builds the context menu: delete is off in
    ''' recycle-bin mode, and the map item is on only when cGPS finds position data in the file. In
    ''' map mode no context menu is attached here.
    ''' </summary>
    Private Sub Pict_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim X As Single = e.X
        Dim Y As Single = e.Y

        If Button = System.Windows.Forms.MouseButtons.Left Then
            If FlaghBitMapSuccess Then
                OldX = X
                OldY = Y
                ' Stays set until MouseUp, so scrollbar events raised by the drag's own Value
                ' assignments are ignored.
                FlagScroll = True

                If HScroll1.Visible Then
                    FlagPicMoveX = True
                End If

                If VScroll1.Visible Then
                    FlagPicMoveY = True
                End If

            End If
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            If cPublicVar.m_ImageViewFrom = WHERE_CallBy.mm_ThumbnailList Then
                If FlagRecycleBin Then
                    mnuPicDeleteShortCut.Enabled = False
                Else
                    mnuPicDeleteShortCut.Enabled = True
                End If

                Dim strNextPic As String
                Dim strFilePath As String
                strNextPic = strMyFile(PicNumIndex + 1)
                If Not FlagRecycleBin Then
                    strFilePath = mstrPath & strNextPic
                Else
                    strFilePath = strNextPic
                End If

                mnuShowMap2.Enabled = cGPS.HasIDOKEIDOInfo(strFilePath)
                Pict.ContextMenuStrip = Me.mnuPicEditShortCut

            End If
        End If

    End Sub
    ''' <summary>
    ''' Drag-scrolls the picture. The offset moves opposite to the mouse and is clamped to
    ''' 0..HMaxValue or 0..VMaxValue. Example: with HScrollValue at 100, moving from x = 200 to 230
    ''' gives moveX = -30 and a new offset of 70. OldX and OldY are updated on every move, so each
    ''' event applies only the latest step.
    ''' </summary>
    Private Sub Pict_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseMove
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim X As Single = e.X
        Dim Y As Single = e.Y
        Dim moveX As Single
        Dim moveY As Single
        Dim result As Single

        ' Gives Pict the focus whenever the pointer moves over it while visible, so wheel events
        ' reach Pict_MouseWheel without a click.
        If Not FlagPictHasFocus Then
            If Pict.Visible Then
                Pict.Focus()
            End If
        End If

        ' PictW is 0 until a picture has been fitted, and dragging before then is ignored.
        If PictW <> 0 Then

            If Button = System.Windows.Forms.MouseButtons.Left Then
                If FlagPicMoveX Then

                    moveX = -(X - OldX)

                    OldHScrollValue = HScrollValue

                    result = OldHScrollValue + moveX

                    If result < 0 Then
                        result = 0
                    ElseIf result > HMaxValue Then
                        result = HMaxValue
                    End If

                    HScroll1.Value = CInt(result)
                    HScrollValue = result

                End If

                If FlagPicMoveY Then

                    moveY = -(Y - OldY)

                    OldVScrollValue = VScrollvalue
                    result = OldVScrollValue + moveY
                    If result < 0 Then
                        result = 0
                    ElseIf result > VMaxValue Then
                        result = VMaxValue
                    End If

                    VScroll1.Value = CInt(result)
                    VScrollvalue = result
                End If

                Pict.Refresh()
                OldVScrollValue = VScrollvalue
                OldHScrollValue = HScrollValue

                OldX = X
                OldY = Y
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends both drag axes and lets scrollbar events through again.
    ''' </summary>
    Private Sub Pict_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseUp
        FlagPicMoveX = False
        FlagPicMoveY = False
        FlagScroll = False
    End Sub
    ''' <summary>
    ''' Only user changes of the scrollbar reach ScrollChange. Code that assigns Value sets
    ''' FlagScroll first.
    ''' </summary>
    Private Sub VScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        If FlagScroll Then Exit Sub
        ScrollChange()

    End Sub

    Private Sub HScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        If FlagScroll Then Exit Sub
        ScrollChange()

    End Sub
    ''' <summary>
    ''' Copies both scrollbar values into the offsets PicturePaint reads, then repaints.
    ''' </summary>
    Private Sub ScrollChange()
        If FlagProcessing Then Exit Sub
        FlagProcessing = True
        HScrollValue = HScroll1.Value
        VScrollvalue = VScroll1.Value

        Pict.Refresh()
        OldHScrollValue = HScrollValue
        OldVScrollValue = VScrollvalue
        FlagProcessing = False

    End Sub
    ''' <summary>
    ''' While the thumb is dragged, e.NewValue is taken as the new offset so the picture follows
    ''' before ValueChanged fires.
    ''' </summary>
    Private Sub VScroll1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScroll1.Scroll
        Dim lngTop As Single
        If FlagScroll Then Exit Sub

        lngTop = e.NewValue

        VScrollvalue = lngTop

        Pict.Refresh()
        OldVScrollValue = VScrollvalue

    End Sub

    Private Sub HScroll1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScroll1.Scroll
        Dim lngLeft As Single
        If FlagScroll Then Exit Sub
        lngLeft = e.NewValue

        HScrollValue = lngLeft

        Pict.Refresh()
        OldHScrollValue = HScrollValue
    End Sub
    Private Sub 閉じる_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles 閉じる.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fits a bW by bH image into PicW by PicH. Note the parameter order: left, width, top and
    ''' height come back by reference, and the height of the area comes before its width. An image
    ''' larger than the area on either axis is scaled down keeping its shape, first to full height,
    ''' then to full width if that is too wide. Example: 4000 by 3000 into 800 by 500 gives about
    ''' 667 by 500 at left 66. 4000 by 2000 would be 1000 wide, so it becomes 800 by 400 at top 50.
    ''' A smaller image is centred at 1:1.
    ''' </summary>
    Private Sub PicViewRect(ByRef PL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)

        If (bW > PicW) Or (bH > PicH) Then

            '横長なら横に
            ph = PicH
            pw = ((bW * ph) / bH)
            PL = (PicW - pw) / 2
            pT = 0
            ' A negative left edge means the full-height fit is too wide, so the width is fixed
            ' instead.
            If PL < 0.1 Then
                pw = PicW
                ph = ((bH * pw) / bW)
                PL = 0
                pT = (PicH - ph) / 2
            End If
        Else
            pw = bW
            ph = bH
            PL = (PicW - bW) / 2
            pT = (PicH - bH) / 2
        End If
    End Sub
    ''' <summary>
    ''' Number of zoom steps from fit size up to natural size, chosen by image width. It also sets
    ''' DblNmax: below 1200 gives 3 and 15, below 3000 gives 4 and 20, below 5000 gives 6 and 20,
    ''' otherwise 10 and 30.
    ''' </summary>
    Private Function GetN(ByVal bW As Integer) As Double
        If bW < 1200 Then
            GetN = 3
            DblNmax = 15
        ElseIf bW < 3000 Then
            GetN = 4
            DblNmax = 20
        ElseIf bW < 5000 Then
            GetN = 6
            DblNmax = 20
        Else
            GetN = 10
            DblNmax = 30
        End If

    End Function
    ''' <summary>
    ''' Derives ChangeSizeRate so that GetN(bW) steps up from the fitted width reach natural size:
    ''' rate = (bW / fitW) ^ (1 / N) - 1, with DblNmin = -N - 2, so step DblNmin + 2 is the fit.
    ''' Example: bW 4000 and fitW 796 give N 6, a ratio of 5.025, a sixth root of about 1.309 and a
    ''' rate of about 0.309. When the rate would not exceed 0.15 (an image barely larger than the
    ''' panel, or smaller), the rate becomes 0.15 and DblNmin is worked out from logarithms so that
    ''' step DblNmin + 2 still lands on the fit.
    ''' </summary>
    Private Sub FixChangeSizeRate()
        On Error Resume Next
        If Not FlaghBitMapSuccess Then Exit Sub

        Dim objDX As System.Drawing.Graphics = Me.CreateGraphics()
        Dim intRatio As Single

        With objDX
            intRatio = .DpiX / cPublicVar.DISPLAY_DPI
        End With
        objDX.Dispose()

        Dim lngPicW As Integer
        Dim lngPicH As Integer
        Dim lngPicX As Integer
        Dim lngPicY As Integer

        Dim dblN As Double
        Dim LineSpace As Single

        ' The picture is fitted into the left panel less 2 pixels on each side.
        LineSpace = 2

        Call PicViewRect(lngPicX, lngPicW, lngPicY, lngPicH, bW, bH, Split.Panel1.ClientRectangle.Height - 2 * LineSpace, Split.Panel1.ClientRectangle.Width - 2 * LineSpace)
        dblN = GetN(bW)
        ChangeSizeRate = ((bW / (lngPicW)) ^ (1 / dblN)) - 1
        If ChangeSizeRate > 0.15 Then
            DblNmin = -dblN - 2
        Else
            ' Example: a 600-wide image that fits at 1:1 gives a ratio of 1 and a rate of 0, so
            ' the rate becomes 0.15. DblNmin = log(1) / log(1.15) - 2 = -2, and the fit step is 0,
            ' natural size.
            ChangeSizeRate = 0.15
            DblNmin = Math.Log(lngPicW / bW) / Math.Log(1 + ChangeSizeRate) - 2
        End If
        Dim Temp As Single
        Dim PictWNmax As Integer
        Dim PictHNmax As Integer
        Temp = ((1 + ChangeSizeRate) ^ (DblNmax))
        PictWNmax = (bW * Temp)
        PictHNmax = (bH * Temp)

        Dim DblIndex As Double

        ' The current zoom step is kept and PictW/PictH recomputed for it. The callers then
        ' usually call 縮小描画(True), which resets the step to the fit.
        DblIndex = GetDblIndex(emDblIndex)

        Temp = ((1 + ChangeSizeRate) ^ (DblIndex))
        PictW = (bW * Temp)
        PictH = (bH * Temp)

    End Sub

    ''' <summary>
    ''' For HEIC files it centres and shows the waiting label. Refresh paints it at once, before the
    ''' blocking decode that ReadFile starts next. ReadFile hides the label again after DrawPic.
    ''' </summary>
    Private Sub ShowlblHEICMessage(ByVal strFilePath As String)
        If IsHeic(strFilePath) Then
            If Not lblHEICMessage.Visible Then
                lblHEICMessage.Location = New Point((Split.Panel1.ClientRectangle.Width - lblHEICMessage.Width) / 2, (Split.Panel1.ClientRectangle.Height - lblHEICMessage.Height) / 2)
                lblHEICMessage.BringToFront()
                lblHEICMessage.Visible = True
                lblHEICMessage.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads strFile into hBitmap with DrawPic, which also fills bW and bH, fits it to the window
    ''' and fills the Exif list. strFile is relative to mstrPath, or a full path in recycle-bin
    ''' mode. The previous bitmap is deleted first. For a missing file or a failed decode the
    ''' scrollbars are reset under FlagScroll and hidden, the "no image" label is centred, and
    ''' FlaghBitMapSuccess stays False, which stops painting and zooming. On Error Resume Next keeps
    ''' one failing UI call from aborting the load.
    ''' </summary>
    Sub ReadFile(ByVal strFile As String)
        Dim strFilePath As String
        Dim lRet As Integer
        On Error Resume Next
        ' The old picture and its Exif rows are cleared first, so a slow decode shows an empty
        ' view instead of the previous picture.
        If hBitmap <> 0 Then
            DeleteObject(hBitmap)
            hBitmap = 0
            Pict.Refresh()
            ListView1.Items.Clear()
            ListView1.Refresh()
        End If

        If Not FlagRecycleBin Then
            strFilePath = mstrPath & strFile
        Else
            strFilePath = strFile
        End If

        ShowlblHEICMessage(strFilePath)

        FlaghBitMapSuccess = False
        LabelMessage.Visible = False

        Dim lngBitmap As Integer = 0
        If Not File.Exists(strFilePath) Then

            FlaghBitMapSuccess = False
            With LabelMessage
                .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, .Width, .Height)
                .Visible = True
            End With

            Me.Text = "サムネイル画像表示" & Space(1)
        Else
            SetCmdBackForwardEnabledChange()
            ' DrawPic returns 0 on success and puts the new bitmap handle in lngBitmap. A success
            ' code with a zero handle is still treated as a failed load.
            lRet = DrawPic(strFilePath, lngBitmap, 0, 0, False, bW, bH, 0, False)

            Me.Text = "サムネイル画像表示" & Space(1) & "[" & strFile & "]"
            If lRet = 0 Then

                If lngBitmap <> 0 Then
                    lblHEICMessage.Visible = False
                    lblHEICMessage.Refresh()
                    FlaghBitMapSuccess = True
                    hBitmap = lngBitmap
                    ' FlaghBitMapSuccess has to be True before this call, because
                    ' FixChangeSizeRate exits when it is False. The fit by 縮小描画 right after relies
                    ' on the rate computed here.
                    Call FixChangeSizeRate()
                    FlaghBitMapSuccess = True
                    FlagDIB = False

                    縮小描画(True)

                Else

                    FlagScroll = True
                    VScroll1.Value = 0
                    HScroll1.Value = 0
                    FlagScroll = False

                    VScroll1.Visible = False
                    HScroll1.Visible = False
                    PicCorner.Visible = False
                    FlaghBitMapSuccess = False

                    With LabelMessage

                        .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, 0, 0, Windows.Forms.BoundsSpecified.Location)
                        .Visible = True

                    End With
                End If

            Else

                FlagScroll = True
                VScroll1.Value = 0
                HScroll1.Value = 0
                FlagScroll = False

                VScroll1.Visible = False
                HScroll1.Visible = False
                PicCorner.Visible = False
                FlaghBitMapSuccess = False

                Pict.Refresh()

                With LabelMessage
                    .SetBounds((Pict.ClientRectangle.Width - .Width) / 2, (Pict.ClientRectangle.Height - .Height) / 2, .Width, .Height)
                    .Visible = True

                End With

            End If
            lblHEICMessage.Visible = False
            lblHEICMessage.Refresh()

            ' Exif is read from the same full path that was just loaded.
            If FlagExifDataShow Then
                ExifDataShow(strFilePath, strFile, ListView1)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Moves the mouse pointer to a point in Pict's client coordinates. The zoom methods use it to
    ''' keep the image point that was under the pointer under it.
    ''' </summary>
    Private Sub SetCursor(ByVal PX As Single, ByVal PY As Single)

        System.Windows.Forms.Cursor.Position = Pict.PointToScreen(New System.Drawing.Point(CInt(PX), CInt(PY)))

    End Sub

    ''' <summary>
    ''' Snaps zoom steps in [0, 1) to 0 and returns every other value unchanged. Truncate gives 0
    ''' for -1 &lt; x &lt; 1, and x + 1 truncates to non-zero only when x &gt;= 0. So 0.7 becomes 0
    ''' (natural size) while -0.3 and 1.7 stay as they are. A fractional DblNmin can produce such
    ''' steps.
    ''' </summary>
    Private Function GetDblIndex(ByVal tmpDblIndex As Double) As Double
        If System.Math.Truncate(tmpDblIndex) = 0 Then
            If System.Math.Truncate(tmpDblIndex + 1) <> 0 Then
                GetDblIndex = 0
            Else
                GetDblIndex = tmpDblIndex
            End If
        Else
            GetDblIndex = tmpDblIndex
        End If

    End Function

    ''' <summary>
    ''' Zooms in one step, keeping the image point under the pointer fixed, or the centre of Pict
    ''' when the pointer is outside it. It raises emDblIndex, computes Z = (1 + ChangeSizeRate) ^
    ''' step and stops past DblNmax. Then, for each axis, it either shows a scrollbar with an offset
    ''' that keeps the anchor point in place, or hides the bar and centres the image. Finally it
    ''' moves the pointer to where the anchor ended up, shows the corner patch and repaints.
    ''' </summary>
    Private Sub 拡大描画()

        Dim bWX As Integer
        Dim bHX As Integer
        Dim WidthRate As Single
        Dim BaseL As Single
        Dim BaseT As Single
        Dim lngHScrollHeight As Integer
        Dim lngVScrollWidth As Integer
        Dim lngSmallChange As Integer

        Dim DblIndex As Double
        Dim Z As Single

        Dim Blnmouse As Boolean
        Dim PicLeftX As Single
        Dim PicTopY As Single

        PicLeftX = PicLeft
        PicTopY = PicTop

        On Error Resume Next
        If Not FlaghBitMapSuccess Then Exit Sub

        btn縮小.Enabled = True

        emDblIndex = emDblIndex + 1
        DblIndex = GetDblIndex(emDblIndex)

        Z = ((1 + ChangeSizeRate) ^ (DblIndex))

        bWX = bW * Z
        bHX = bH * Z

        ' Reaching DblNmax disables the zoom-in button. Going beyond it undoes the step and
        ' changes nothing.
        If emDblIndex >= DblNmax Then
            btn拡大.Enabled = False
        End If
        If emDblIndex > DblNmax Then
            emDblIndex -= 1
            Exit Sub
        End If

        PicCorner.Visible = False

        ' Ratio of the new zoomed width to the old one. Scroll offsets and the anchor point are
        ' scaled by it.
        If PictW > 0 Then
            WidthRate = CSng(bWX) / CSng(PictW)
        Else
            WidthRate = 1
        End If

        PictW = bWX
        PictH = bHX

        StatusStrip1.Items(3).Text = "ズーム：" & Space(1) & Math.Round(Z * 100, 2).ToString("0.00")
        StatusStrip1.Refresh()

        Dim PicLeftWork As Single
        Dim PicTopWork As Single

        Dim lngIMEX As Single
        Dim lngIMEY As Single

        lngIMEX = Pict.PointToClient(System.Windows.Forms.Cursor.Position).X
        lngIMEY = Pict.PointToClient(System.Windows.Forms.Cursor.Position).Y
        Blnmouse = True
        If Not Pict.ClientRectangle.Contains(CInt(lngIMEX), CInt(lngIMEY)) Then
            lngIMEX = Pict.ClientRectangle.Width / 2
            lngIMEY = Pict.ClientRectangle.Height / 2
            Blnmouse = False
        End If

        ' Anchor arithmetic: the point under the pointer lies at offset + mouseX in the old zoomed
        ' image and at that times WidthRate in the new one. Subtracting mouseX gives the new
        ' offset. Example: offset 100, pointer 200, WidthRate 1.3 gives 300 * 1.3 - 200 = 190.
        If PictW > MaxPictW Then
            PicLeftWork = HScrollValue + lngIMEX
            PicLeftWork = PicLeftWork * WidthRate - lngIMEX
            If PicLeftWork < 0 Then
                PicLeftWork = 0
            End If

            BaseL = HScrollValue * WidthRate
            lngHScrollHeight = HScroll1.Height
        Else
            PicLeftWork = 0
            BaseL = HScrollValue * WidthRate

            lngHScrollHeight = 0

        End If
        If PictH > MaxPictH Then
            PicTopWork = VScrollvalue + lngIMEY

            PicTopWork = PicTopWork * WidthRate - lngIMEY
            If PicTopWork < 0 Then
                PicTopWork = 0
            End If
            BaseT = VScrollvalue * WidthRate
            lngVScrollWidth = VScroll1.Width

        Else
            PicTopWork = 0
            BaseT = VScrollvalue * WidthRate

            lngVScrollWidth = 0
        End If

        FlagScroll = True

        With VScroll1
            .Visible = False
            If PictH > MaxPictH Then
                .Value = 0
                PicTop = 0
                PicHeight = MaxPictH

                .SetBounds((MaxPictW - .Width), 0, .Width, (MaxPictH - lngHScrollHeight))
                .BringToFront()
                ' Maximum is set to content - viewport + LargeChange - 1, so the highest Value a
                ' user can reach is exactly content - viewport. Example: PictH 1500 with a
                ' 480-pixel view gives VMaxValue 1020.
                .Maximum = PictH - (MaxPictH - lngHScrollHeight) + .LargeChange - 1
                VMaxValue = .Maximum - .LargeChange + 1
                If PicTopWork > VMaxValue Then
                    PicTopWork = VMaxValue
                End If
                .Value = CInt(PicTopWork)
                OldVScrollValue = BaseT
                ' Where the anchor point now appears in Pict. It differs from the old pointer
                ' position when the offset was clamped to 0 or to VMaxValue.
                lngIMEY = (lngIMEY - PicTopY + VScrollvalue) * WidthRate - PicTopWork

                VScrollvalue = PicTopWork
                .Visible = True
                .Refresh()

            Else
                .Visible = False
                .Value = 0
                ' A hidden bar gets a placeholder range, and the image is centred vertically with
                ' no offset.
                .Maximum = 500 + .LargeChange - 1
                PicTop = (MaxPictH - PictH) / 2
                PicHeight = PictH
                lngIMEY = (lngIMEY - PicTopY + VScrollvalue) * WidthRate + PicTop

                VScrollvalue = 0
                OldVScrollValue = BaseT
            End If
        End With

        With HScroll1
            .Visible = False
            If PictW > MaxPictW Then
                .Value = 0
                PicLeft = 0
                PicWidth = MaxPictW

                .SetBounds(0, (MaxPictH - .Height), (MaxPictW - lngVScrollWidth), .Height)
                .BringToFront()
                .Maximum = PictW - (MaxPictW - lngVScrollWidth) + .LargeChange - 1
                If (VScroll1.Maximum - VScroll1.LargeChange + 1) <> 0 Then
                    ' The horizontal arrow step is scaled so both bars cross their ranges in about
                    ' the same number of clicks: vertical SmallChange times horizontal range over
                    ' vertical range, at least 1. Example: 10 * 2000 / 1000 = 20. When there is no
                    ' vertical range, the step is 80.
                    lngSmallChange = Int(CSng(VScroll1.SmallChange) * CSng(.Maximum - .LargeChange + 1) / (VScroll1.Maximum - VScroll1.LargeChange + 1))
                    If lngSmallChange < 1 Then
                        lngSmallChange = 1
                    End If
                Else
                    lngSmallChange = 80
                End If

                .SmallChange = lngSmallChange

                HMaxValue = .Maximum - .LargeChange + 1
                If PicLeftWork > HMaxValue Then PicLeftWork = HMaxValue
                .Value = CInt(PicLeftWork)

                lngIMEX = (lngIMEX - PicLeftX + HScrollValue) * WidthRate - PicLeftWork
                OldHScrollValue = BaseL
                HScrollValue = PicLeftWork
                .Visible = True
                .Refresh()

            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicLeft = (MaxPictW - PictW) / 2
                PicWidth = PictW
                lngIMEX = (lngIMEX - PicLeftX + HScrollValue) * WidthRate + PicLeft

                HScrollValue = 0
                OldHScrollValue = BaseL

            End If
        End With
        FlagScroll = False

        If Blnmouse Then
            SetCursor(lngIMEX, lngIMEY)
        End If

        ' With both bars visible, the square where they meet is covered by PicCorner.
        If HScroll1.Visible And VScroll1.Visible Then
            With PicCorner
                .SetBounds(((HScroll1.Left + HScroll1.Width)), ((VScroll1.Top + VScroll1.Height)), (VScroll1.Width), (HScroll1.Height))
                .BringToFront()
                .Visible = True
            End With
        End If

        Pict.Refresh()
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue
    End Sub

    ''' <summary>
    ''' With blnAllShow False it zooms out one step around the pointer, in the same way as 拡大描画, and
    ''' stops below DblNmin. With True it fits the whole picture: step DblNmin + 2, or DblNmin + 1
    ''' when that still exceeds the viewport, and zoom-out is disabled. In that case the pointer is
    ''' not moved. Resize, Load, ReadFile, the rotate handlers and the splitter all call it with
    ''' True to refit.
    ''' </summary>
    Private Sub 縮小描画(ByVal blnAllShow As Boolean, Optional ByVal FlagDrawPicture As Boolean = True)

        Dim bWX As Integer
        Dim bHX As Integer
        Dim WidthRate As Single
        Dim BaseL As Single
        Dim BaseT As Single

        Dim lngHScrollHeight As Integer
        Dim lngVScrollWidth As Integer
        Dim lngSmallChange As Integer

        Dim DblIndex As Double

        Dim Z As Single

        Dim Blnmouse As Boolean
        Dim PicLeftX As Single
        Dim PicTopY As Single

        PicLeftX = PicLeft
        PicTopY = PicTop

        On Error Resume Next
        If Not FlaghBitMapSuccess Then Exit Sub

        btn拡大.Enabled = True

        If blnAllShow = False Then
            emDblIndex = emDblIndex - 1

            DblIndex = GetDblIndex(emDblIndex)

            Z = ((1 + ChangeSizeRate) ^ (DblIndex))

            bWX = bW * Z
            bHX = bH * Z

            ' Reaching DblNmin disables the zoom-out button. Going below it undoes the step and
            ' changes nothing.
            If emDblIndex <= DblNmin Then
                btn縮小.Enabled = False

            End If
            If emDblIndex < DblNmin Then
                emDblIndex = emDblIndex + 1
                Exit Sub
            End If
        Else
            ' DblNmin + 2 is the step FixChangeSizeRate set up to match the fitted size.
            emDblIndex = DblNmin + 2
            DblIndex = GetDblIndex(emDblIndex)

            Z = ((1 + ChangeSizeRate) ^ (DblIndex))

            bWX = bW * Z
            bHX = bH * Z
            ' If rounding leaves the fitted size larger than Pict on either axis, one step smaller
            ' is used so no scrollbar appears.
            If bWX > MaxPictW Or bHX > MaxPictH Then
                emDblIndex = DblNmin + 1
                DblIndex = GetDblIndex(emDblIndex)
                btn縮小.Enabled = False

                Z = ((1 + ChangeSizeRate) ^ (DblIndex))

                bWX = bW * Z
                bHX = bH * Z
            End If
        End If

        PicCorner.Visible = False
        StatusStrip1.Items(3).Text = "ズーム：" & Space(1) & Math.Round(Z * 100, 2).ToString("0.00")

        StatusStrip1.Refresh()

        If PictW > 0 Then
            WidthRate = CSng(bWX) / CSng(PictW)
        Else
            WidthRate = 1
        End If

        PictW = bWX
        PictH = bHX

        Dim lngLeft As Single
        Dim lngTop As Single

        Dim lngIMEX As Single
        Dim lngIMEY As Single

        lngIMEX = Pict.PointToClient(System.Windows.Forms.Cursor.Position).X
        lngIMEY = Pict.PointToClient(System.Windows.Forms.Cursor.Position).Y
        Blnmouse = True
        If Not Pict.ClientRectangle.Contains(CInt(lngIMEX), CInt(lngIMEY)) Then
            lngIMEX = Pict.ClientRectangle.Width / 2
            lngIMEY = Pict.ClientRectangle.Height / 2
            Blnmouse = False
        End If

        ' Same anchor arithmetic as in 拡大描画: (offset + mouseX) * WidthRate - mouseX, floored at 0.
        If PictW > MaxPictW Then
            lngLeft = HScrollValue + lngIMEX
            lngLeft = lngLeft * WidthRate - lngIMEX
            BaseL = HScrollValue * WidthRate
            If lngLeft < 0 Then
                lngLeft = 0
                BaseL = HScrollValue * WidthRate
            End If

            lngHScrollHeight = HScroll1.Height
        Else

            lngLeft = 0
            BaseL = HScrollValue * WidthRate

            lngHScrollHeight = 0

        End If
        If PictH > MaxPictH Then
            lngTop = VScrollvalue + lngIMEY

            lngTop = lngTop * WidthRate - lngIMEY
            If lngTop < 0 Then
                lngTop = 0
            End If
            BaseT = VScrollvalue * WidthRate
            If lngTop < 0 Then
                lngTop = 0
                BaseT = VScrollvalue * WidthRate
            End If

            lngVScrollWidth = VScroll1.Width
        Else

            lngTop = 0
            BaseT = VScrollvalue * WidthRate

            lngVScrollWidth = 0
        End If

        FlagScroll = True

        With VScroll1
            .Visible = False
            If PictH > MaxPictH Then
                .Value = 0
                .SetBounds(MaxPictW - .Width, 0, .Width, (MaxPictH - lngHScrollHeight))

                .BringToFront()
                PicTop = 0
                PicHeight = MaxPictH

                .Maximum = PictH - (MaxPictH - lngHScrollHeight) + .LargeChange - 1
                VMaxValue = .Maximum - .LargeChange + 1
                If lngTop > VMaxValue Then
                    lngTop = VMaxValue
                End If
                .Value = CInt(lngTop)
                OldVScrollValue = BaseT
                ' A fit does not move the pointer, so the anchor position is worked out only for
                ' single steps.
                If Not blnAllShow Then
                    lngIMEY = (lngIMEY - PicTopY + VScrollvalue) * WidthRate - lngTop
                End If
                VScrollvalue = lngTop
                .Visible = True
                .Refresh()

            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicTop = (MaxPictH - PictH) / 2
                PicHeight = PictH
                If Not blnAllShow Then
                    lngIMEY = (lngIMEY - PicTopY + VScrollvalue) * WidthRate + PicTop
                End If
                VScrollvalue = 0
                OldVScrollValue = BaseT
            End If
        End With

        With HScroll1
            .Value = 0
            .Visible = False
            If PictW > MaxPictW Then
                .Value = 0
                .SetBounds(0, (MaxPictH - .Height), (MaxPictW - lngVScrollWidth), .Height)
                .BringToFront()

                PicLeft = 0
                PicWidth = MaxPictW

                .Maximum = PictW - (MaxPictW - lngVScrollWidth) + .LargeChange - 1
                If (VScroll1.Maximum - VScroll1.LargeChange + 1) <> 0 Then
                    lngSmallChange = Int(CSng(VScroll1.SmallChange) * CSng(.Maximum - .LargeChange + 1) / (VScroll1.Maximum - VScroll1.LargeChange + 1))
                    If lngSmallChange < 1 Then
                        lngSmallChange = 1
                    End If
                Else
                    lngSmallChange = 80
                End If

                .SmallChange = lngSmallChange
                HMaxValue = .Maximum - .LargeChange + 1
                If lngLeft > HMaxValue Then
                    lngLeft = HMaxValue
                End If
                .Value = CInt(lngLeft)

                OldHScrollValue = BaseL
                If Not blnAllShow Then
                    lngIMEX = (lngIMEX - PicLeftX + HScrollValue) * WidthRate - lngLeft
                End If
                HScrollValue = lngLeft
                .Visible = True
                .Refresh()

            Else
                .Visible = False
                .Value = 0
                .Maximum = 500 + .LargeChange - 1
                PicLeft = (MaxPictW - PictW) / 2
                PicWidth = PictW

                If Not blnAllShow Then
                    lngIMEX = (lngIMEX - PicLeftX + HScrollValue) * WidthRate + PicLeft
                End If
                HScrollValue = 0
                OldHScrollValue = BaseL
            End If
        End With
        FlagScroll = False

        If HScroll1.Visible And VScroll1.Visible Then
            With PicCorner
                .SetBounds(((HScroll1.Left + HScroll1.Width)), ((VScroll1.Top + VScroll1.Height)), (VScroll1.Width), (HScroll1.Height))
                .BringToFront()
                .Visible = True
            End With
        End If

        ' Only a single zoom-out step moves the pointer back onto the anchored image point.
        If Not blnAllShow Then
            If Blnmouse Then
                SetCursor(lngIMEX, lngIMEY)
            End If
        End If

        Pict.Refresh()
        OldVScrollValue = VScrollvalue
        OldHScrollValue = HScrollValue
    End Sub

    ''' <summary>
    ''' Draws the visible part of hBitmap into Pict. When the zoomed image is larger than Pict on
    ''' both axes, it copies the source rectangle that matches the scroll offsets and viewport,
    ''' converted back by bW / PictW, into PicLeft..PicHeight. Otherwise it stretches the whole
    ''' bitmap to PictW by PictH, placed at the negative scroll offset on a scrolled axis or at the
    ''' centred position, and GDI clips what falls outside. Example: bW 4000 and PictW 2000 give a
    ''' factor of 2, so offset 300 reads from source x 600, and a viewport 800 wide reads 1600
    ''' source pixels.
    ''' </summary>
    Private Sub PicturePaint(ByVal g As System.Drawing.Graphics)
        Dim NewX As Integer
        Dim NewY As Integer
        Dim NewW As Integer
        Dim NewH As Integer

        Dim RatioX As Single

        Dim x As Integer
        Dim lRet As Short
        Dim intStretchMode As Integer

        On Error Resume Next

        ' Without a loaded picture, or before the first fit, nothing is painted.
        If Not FlaghBitMapSuccess Then Exit Sub

        If PictW = 0 Then Exit Sub

        RatioX = bW / PictW

        NewX = HScrollValue * RatioX
        NewY = VScrollvalue * RatioX
        NewW = PicWidth * RatioX
        NewH = PicHeight * RatioX

        RatioX = PictW / bW
        With Pict

            ' The HDC is taken from the paint Graphics and released at the end of every paint. A
            ' memory DC holding hBitmap is created and deleted each time.
            x = GdiHandles.HdcFromGraphics(g)

            If hBitmap <> 0 Then
                Dim TmpDC As Integer
                Dim OldTmpDc As Integer

                TmpDC = CreateCompatibleDC(x) 'デスクトップと互換性のあるメモリDCの作成
                OldTmpDc = SelectObject(TmpDC, hBitmap) 'リソースのビットマップの選択

                SetStretchBltMode(x, STRETCH_HALFTONE) 'イメージをスムーズにする設定
                SetBrushOrgEx(x, 0, 0, 0)

                ' Only when both axes scroll is the cropped source copy used. Mixed cases go
                ' through the full stretch with offsets.
                If PictW > PicWidth And PictH > PicHeight Then
                    lRet = StretchBlt(x, PicLeft, PicTop, PicWidth, PicHeight, TmpDC, NewX, NewY, NewW, NewH, SRCCOPY)

                Else
                    Dim PSX As Integer
                    Dim PSY As Integer

                    If HScrollValue <> 0 Then
                        PSX = -(HScrollValue)
                    Else
                        PSX = PicLeft
                    End If
                    If VScrollvalue <> 0 Then
                        PSY = -(VScrollvalue)
                    Else
                        PSY = PicTop
                    End If
                    ' Scaling the whole bitmap for each paint keeps the offset arithmetic simple,
                    ' because clipping removes whatever lies outside Pict.
                    lRet = StretchBlt(x, PSX, PSY, PictW, PictH, TmpDC, 0, 0, bW, bH, SRCCOPY)

                End If

                SetStretchBltMode(x, intStretchMode)
                SelectObject(TmpDC, OldTmpDc)
                lRet = DeleteDC(TmpDC)

            End If

            ' Released before the Graphics is used again by the paint machinery.
            GdiHandles.ReleaseHdcOf(g, x)
            x = 0

        End With
    End Sub

    ''' <summary>
    ''' Copies only the selected Exif rows, in the same tab and CRLF format as the full copy.
    ''' Nothing happens when no row is selected.
    ''' </summary>
    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click
        Dim l As Integer

        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        With ListView1
            strExifInfo = ""
            For l = 0 To .SelectedItems.Count - 1
                strExifInfo = strExifInfo & .SelectedItems(l).Text & vbTab & .SelectedItems(l).SubItems(1).Text & vbCrLf
            Next l
        End With

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(strExifInfo)

        strExifInfo = ""

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Only a user drag of the splitter after Shown re-lays out and refits. Moves made by
    ''' ArrangeImageView's own SetBounds are filtered out by FlagSplitter.
    ''' </summary>
    Private Sub Split_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Split.SplitterMoved

        If FlagFormShown Then
            If Not FlagSplitter Then

                Call ArrangeImageView(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                FixChangeSizeRate()
                縮小描画(True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the picture to the clipboard at the size PicRect gives for the Pict area, scaled with
    ''' halftone stretching, not at full bW by bH resolution. The clipboard receives a clone, so the
    ''' local bitmap can be disposed right after.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim PictBmp As Bitmap

        Dim hdc As Integer
        Dim memDC As Integer

        Dim DestX As Integer
        Dim DestWidth As Integer
        Dim DestY As Integer
        Dim DestHeight As Integer

        If hBitmap <> 0 Then

            Call PicRect(DestX, DestWidth, DestY, DestHeight, bW, bH, MaxPictH, MaxPictW)

            PictBmp = New Bitmap(DestWidth, DestHeight)
            Dim g As Graphics = Graphics.FromImage(PictBmp)
            hdc = GdiHandles.HdcFromGraphics(g)
            memDC = CreateCompatibleDC(hdc) 'デスクトップと互換性のあるメモリDCの作成
            SelectObject(memDC, hBitmap) 'リソースのビットマップの選択
            SetStretchBltMode(hdc, STRETCH_HALFTONE) 'イメージをスムーズにする設定
            SetBrushOrgEx(hdc, 0, 0, 0)
            Call StretchBlt(hdc, 0, 0, DestWidth, DestHeight, memDC, 0, 0, bW, bH, SRCCOPY)
            DeleteDC(memDC)
            GdiHandles.ReleaseHdcOf(g, hdc)

            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetImage(CType(PictBmp.Clone(), Image))

            PictBmp.Dispose()
        End If

    End Sub

    Private Sub GoogleEarthToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleEarthToolStripMenuItem.Click
        frmMain.GoogleEarthShow()
    End Sub

    ''' <summary>
    ''' Triggers the main form's map button, then closes this viewer.
    ''' </summary>
    Private Sub GoogleMapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleMapToolStripMenuItem.Click
        frmMain.GoogleMapToolStripButton1.PerformClick()
        Close()
    End Sub

    Private Sub mnuGoogle_Earth2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoogle_Earth2.Click
        frmMain.GoogleEarthShow()
    End Sub
    Private Sub mnuGoogle_Map2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoogle_Map2.Click
        frmMain.GoogleMapToolStripButton1.PerformClick()
        Close()
    End Sub
    ''' <summary>
    ''' Records bounds when the user finishes moving or resizing. A width of 280 is stored as 310,
    ''' and heights below 235 as 235.
    ''' </summary>
    Private Sub ImageView_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        ImageViewLeft = Me.Left
        ImageViewTop = Me.Top
        If Me.Width >= MinWidth Then
            ImageViewWidth = Me.Width
        Else
            ImageViewWidth = MinWidth
        End If
        If Me.Height >= MinHeight Then
            ImageViewHeight = Me.Height
        Else
            ImageViewHeight = MinHeight
        End If
    End Sub

    ''' <summary>
    ''' Ignored while Timer1 runs and for the middle button. Ctrl+wheel up zooms out one step and
    ''' Ctrl+wheel down zooms in. The plain wheel moves to the previous picture when turned up and
    ''' to the next when turned down, going through the buttons so the save prompt and bounds checks
    ''' still apply.
    ''' </summary>
    Private Sub Pict_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pict.MouseWheel
        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim Shift As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys

        If Button <> System.Windows.Forms.MouseButtons.Middle Then

            If Not Timer1.Enabled Then

                If (Shift And System.Windows.Forms.Keys.Control) <> 0 Then
                    If e.Delta > 0 Then
                        縮小描画(False)
                    Else
                        拡大描画()
                    End If

                Else
                    If e.Delta > 0 Then
                        cmdBack.PerformClick()
                    Else
                        cmdForward.PerformClick()
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Catches the arrow and page keys before the form's focus handling. Left, Up and PageUp go
    ''' back, or to the first picture with Ctrl. Right, Down and PageDown go forward, or to the last
    ''' with Ctrl. Returning True marks the key handled, so focus does not jump between controls.
    ''' </summary>
    <System.Security.Permissions.UIPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim shift As Keys = System.Windows.Forms.Control.ModifierKeys

        If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.Up Or (keyData And Keys.KeyCode) = Keys.PageUp Then

            If (shift And System.Windows.Forms.Keys.Control) <> 0 Then
                cmdFirst.PerformClick()
                Return True
            Else
                cmdBack.PerformClick()
                Return True
            End If

        ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.Down Or (keyData And Keys.KeyCode) = Keys.PageDown Then

            If (shift And System.Windows.Forms.Keys.Control) <> 0 Then
                cmdLast.PerformClick()
                Return True
            Else
                cmdForward.PerformClick()
                Return True
            End If
        ElseIf (keyData And Keys.KeyCode) = Keys.Home Then
            ' Home and End also navigate but then fall through to the base handling.
            cmdFirst.PerformClick()
        ElseIf (keyData And Keys.KeyCode) = Keys.End Then
            cmdLast.PerformClick()
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub ImageView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '削除するときのキーを取得する
        If e.KeyCode = Keys.Delete Then
            ' 削除処理を行う
            mnuPicDelete.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' On success the rotated copy replaces hBitmap, and the old handle is deleted only then. The
    ''' swapped width and height are taken over, the picture is refitted, and the view is marked
    ''' changed so leaving it offers to save. On failure the current picture stays and a message is
    ''' shown.
    ''' </summary>
    Private Sub mnuLeft90Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeft90Rotate.Click
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim lngBitmap As Integer
        Application.DoEvents()
        lngBitmap = Rotate270(hBitmap, lngWidth, lngHeight)
        If lngBitmap <> 0 Then
            ' The old handle is deleted only after the rotated one exists, so a failed rotation
            ' leaves the picture intact.
            DeleteObject(hBitmap)
            bW = lngWidth
            bH = lngHeight
            hBitmap = lngBitmap

            Call FixChangeSizeRate()
            縮小描画(True)
            emFlagViewChanged = True
        Else

            MessageBox.Show("画像の左90度回転に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        If hBitmap <> 0 Then
            frmMain.DoPreview()

        End If
    End Sub
    Public Function GetstrFilePath() As String
        Dim strFilePath As String
        Dim strNextPic As String

        strNextPic = GetPicFileName(PicNumIndex)

        If Not FlagRecycleBin Then
            strFilePath = mstrPath & strNextPic
        Else
            strFilePath = strNextPic
        End If
        Return strFilePath

    End Function
    Private Sub btnAddGPSData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGPSData.Click

        Dim strFilePath As String

        strFilePath = GetstrFilePath()

        If My.Computer.FileSystem.FileExists(strFilePath) Then
            If Not mWPD.CheckIfHEICExifFile(strFilePath) Then

                frmGPSAddEx.ShowDialog(Me)
                Application.DoEvents()

                If m_ReturnDialog = Windows.Forms.DialogResult.OK Then

                    Dim strExifTargetFileName As String
                    strExifTargetFileName = System.IO.Path.GetFileName(strFilePath)
                    ExifDataShow(strFilePath, strExifTargetFileName, Me.ListView1)
                    SetbtnAddGPSEnableChange()

                    Try
                        If frmMain.ListView1.Visible Then
                            ExifDataShow(strFilePath, strExifTargetFileName, frmMain.ListView1)

                        End If
                    Catch
                    End Try

                    If IsFormShown("frmGoogleMap") Then
                        If cGPS.GetGPSIDOKEIDOInfo(cPublicVar.EnumShowKind.MM_Map) <> cGPS.EnumGPSIDOKEIDOInfoResult.MM_Cancel Then

                            If Not frmMain.MakeGoogleMapThumbNail() Then
                                If Not cGPXData.m_FlagGPXSearchMode Then
                                    If Not cPublicVar.m_FlagDoEventsJUMP AndAlso Not mPrintPreview.FlagBreak Then
                                        MessageBox.Show("サムネイル画像の作成に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                End If

                            End If

                            With frmGoogleMap

                                Call .SetQ()
                                Call .DoSort(False)

                                Call .SetSplit1(False)
                                Dim blnDummy As Boolean

                                If Not cPublicVar.m_FlagGoogleMapSplit1Panel1Minimized Then
                                    Call .SetVScroll1(blnDummy)
                                End If

                                Call .RefreshWebBrowser(True)

                                Call .Picpanel.Refresh()
                                Close()

                            End With
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    Private Sub SetbtnAddGPSEnableChange()
        Dim strFilePath As String

        strFilePath = GetstrFilePath()

        If My.Computer.FileSystem.FileExists(strFilePath) Then
            If IsForExif(strFilePath) Then
                btnAddGPSData.Enabled = True
            Else
                btnAddGPSData.Enabled = False
            End If
        End If
    End Sub
    Private Sub mnuRight90Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRight90Rotate.Click
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim lngBitmap As Integer

        Application.DoEvents()

        lngBitmap = Rotate90(hBitmap, lngWidth, lngHeight)
        If lngBitmap <> 0 Then
            DeleteObject(hBitmap)
            bW = lngWidth
            bH = lngHeight
            hBitmap = lngBitmap
            Call FixChangeSizeRate()
            縮小描画(True)
            emFlagViewChanged = True
        Else
            MessageBox.Show("画像の右90度回転に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub mnu180Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu180Rotate.Click
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim lngBitmap As Integer

        Application.DoEvents()

        lngBitmap = Rotate180(hBitmap, lngWidth, lngHeight)
        If lngBitmap <> 0 Then
            DeleteObject(hBitmap)
            bW = lngWidth
            bH = lngHeight
            hBitmap = lngBitmap
            Call FixChangeSizeRate()
            縮小描画(True)
            emFlagViewChanged = True
        Else
            MessageBox.Show("画像の180度回転に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' On success the new size is taken over and the picture refitted and marked changed. On
    ''' failure the file is read again from disk, so the view matches the file once more.
    ''' </summary>
    Private Sub mnuLRInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLRInvert.Click
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim lngBitmap As Integer
        Dim strFileName As String

        Application.DoEvents()
        lngBitmap = FlipHorizontal(hBitmap, lngWidth, lngHeight)
        If lngBitmap <> 0 Then

            bW = lngWidth
            bH = lngHeight

            Call FixChangeSizeRate()
            縮小描画(True)
            emFlagViewChanged = True
        Else
            ' The file name alone goes to ReadFile, which adds mstrPath back outside recycle-bin
            ' mode.
            MessageBox.Show("画像の左右反転に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strFileName = System.IO.Path.GetFileName(Me.GetstrFilePath())
            Call ReadFile(strFileName)
            emStatusStripRefresh()
        End If
    End Sub

    Private Sub mnuUDInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUDInvert.Click
        Dim lngWidth As Integer
        Dim lngHeight As Integer
        Dim lngBitmap As Integer
        Dim strFileName As String

        Application.DoEvents()
        lngBitmap = FlipVertical(hBitmap, lngWidth, lngHeight)
        If lngBitmap <> 0 Then

            bW = lngWidth
            bH = lngHeight
            Call FixChangeSizeRate()
            縮小描画(True)
            emFlagViewChanged = True
        Else
            MessageBox.Show("画像の上下反転に失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strFileName = System.IO.Path.GetFileName(Me.GetstrFilePath())
            Call ReadFile(strFileName)
            emStatusStripRefresh()
        End If

    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Overwrites the current file with the shown bitmap. Nothing happens without a bitmap. Missing
    ''' files and HEIC or HEIF files, whatever the case of the extension, are refused with a
    ''' message.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Dim strFilePath As String
        Dim strExtension As String

        If hBitmap = 0 Or FlagAnimationGIF Then
            Exit Sub
        End If

        strFilePath = Me.GetstrFilePath()

        If Not My.Computer.FileSystem.FileExists(strFilePath) Then
            MessageBox.Show("ファイルが存在しません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        strExtension = Path.GetExtension(strFilePath).ToLower
        If strExtension = ".heic" Or strExtension = ".heif" Then
            MessageBox.Show("heicファイルは保存できません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Call SavePic(strFilePath, True)
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Call SaveAs()
    End Sub
    ''' <summary>
    ''' Asks for a target file, and for JPEG targets shows frmJPEGOption, then saves through SavePic
    ''' without overwrite semantics. It returns False when there is no bitmap, for HEIC sources, or
    ''' when either dialog was cancelled. It returns True once SavePic has been called.
    ''' CheckViewChange passes this result on as permission to leave.
    ''' </summary>
    Private Function SaveAs() As Boolean

        If hBitmap = 0 Or FlagAnimationGIF Then Exit Function

        Dim fileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog

        Dim strFilePath As String
        Dim strExtension As String
        Dim strSaveInitialFileName As String

        strFilePath = Me.GetstrFilePath()

        strExtension = Path.GetExtension(strFilePath).ToLower
        If strExtension = ".heic" Or strExtension = ".heif" Then
            MessageBox.Show("heicファイルは保存できません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            SaveAs = False
            Exit Function
        End If

        ' The dialog proposes the current file's name with its lower-cased extension, in the last
        ' folder used for Save As.
        strSaveInitialFileName = Path.GetFileNameWithoutExtension(strFilePath) & strExtension

        With fileDialog
            .InitialDirectory = emSaveFolderPath
            .FileName = strSaveInitialFileName
            .Filter = "jpgファイル(*.jpg,*jpeg)|*.jpg;*.jpeg|tiffファイル(*.tiff,*.tif)|*.tiff;*tif|bmpファイル(*.bmp)|*.bmp|pngファイル(*.png)|*.png|gifファイル(*.gif)|*.gif|すべての保存可能なファイル(*.bmp,*.jpg,*.jpeg,*.tiff,*.tif,*.png,*.gif)|*.bmp;*.jpg;.jpeg;*.tiff;*.tif;*.png;*.gif"
            .DefaultExt = strExtension
            Select Case strExtension
                Case ".jpg", ".jpeg"
                    .FilterIndex = 1
                Case ".bmp"
                    .FilterIndex = 3
                Case ".gif"
                    .FilterIndex = 5
                Case ".png"
                    .FilterIndex = 4
                Case ".tif", "tiff"
                    .FilterIndex = 2
            End Select
            .FilterIndex = 1
            .Title = "名前を付けて保存"
            .OverwritePrompt = True
            .CheckPathExists = True
            .RestoreDirectory = True
        End With

        If fileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            strFilePath = fileDialog.FileName
            fileDialog.Dispose()
        Else
            fileDialog.Dispose()

            SaveAs = False

            Exit Function

        End If

        ' The next Save As opens in the folder chosen now.
        emSaveFolderPath = GetParentFolderPath(strFilePath)

        Application.DoEvents()
        strExtension = Path.GetExtension(strFilePath).ToLower
        ' Only JPEG targets get the options dialog. Other formats are saved with the stored
        ' options, which only the JPEG writer reads.
        If strExtension = ".jpg" Or strExtension = ".jpeg" Then

            frmJPEGOption.ShowDialog()

            If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                SaveAs = False
                Exit Function
            End If
            Application.DoEvents()

        End If
        ' Save As targets are written as new files, so SavePic also reloads the main list and
        ' selects the file when it was saved into the listed folder.
        Call SavePic(strFilePath, False)
        SaveAs = True

    End Function
End Class
