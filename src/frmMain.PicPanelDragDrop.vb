' Handles drag-and-drop on the thumbnail panel, plus double-click navigation and hover tooltips.
' DragEnter and DragOver accept a drop only when it holds at least one image-extension file, and
' refuse it while the panel's own outgoing drag is active. DragDrop then hands the paths to
' DragDropPictureShow. That method copies the files into the current folder (mstrPath) and grows
' the parallel arrays strMyFile, ThumbBitmap, ThumbFileName, Q and PicNumStorage. It then renders
' a DIB thumbnail per image and re-lays out the panel. MouseMove starts an outgoing drag of the
' selected thumbnails, setting FlagThumbNailDragDrop for its duration. DoubleClick either descends
' into a folder thumbnail, recording back/forward history in ThumbNailpidlFQ and
' ThumbNailFormerIndex, or opens the image viewer.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' filePath is the zero-based list from the drop, and Effect is forwarded unchanged to
    ''' FileCopyWithOverWrite. Internally, accepted files live in a 1-based strPath, so slot 0 is
    ''' never used, and FlagDD, FlagResult and Buffer share that indexing.
    ''' </summary>
    Private Sub DragDropPictureShow(ByVal filePath() As String, ByVal Effect As DragDropEffects)
        Dim FolderNameIndex As Integer
        Dim FileNameIndex As Integer
        ' Stays 0 until an HDC is borrowed and is reset to 0 once it is returned, so the Catch
        ' block releases the HDC only when one is actually held.
        Dim mhDC = 0
        Dim mHBitmap As Integer
        Dim mhDC_PicNumber As Integer, mhBitmapOld_PicNumber As Integer
        Dim hBitmap As Integer, hBitmapOldTemp As Integer
        Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer
        Dim bmpWidth As Integer, bmpHeight As Integer
        Dim strExt As String
        Dim Index As Integer, PicNumBefore As Integer
        Dim strShortName As String
        Dim i As Integer, nWidth As Integer, nHeight As Integer, maxT As Integer, maxTemp As Integer, Length As Integer
        Dim strPath() As String = Nothing, Max000 As Integer
        Dim FlagDD() As Boolean, FlagResult() As Boolean    '新規追加分のドラッグ＆ドロップフラグの格納先
        Dim Buffer() As Integer, numPath As Integer        '新規追加分がすでに登録されているかどうかのバッファ
        Dim pBits2 As Integer
        Dim mBMI As BITMAPINFO = New BITMAPINFO

        '      フォームのグラフィックオブジェクトを生成
        Dim g As Graphics = PicPanel.CreateGraphics

        ' A drop coming from this panel's own drag (the flag is set in PicPanel_MouseMove) is
        ' ignored, so thumbnails are never copied onto themselves.
        If FlagThumbNailDragDrop = True Then Exit Sub

        Try

            Dim strHDPath As String = mstrPath
            ' Drops a trailing separator from the current folder path; for example "D:\Pics\"
            ' becomes "D:\Pics". The trimmed string is also the destination passed to
            ' FileCopyWithOverWrite.
            If strHDPath.Substring(strHDPath.Length - 1) = strPathSeparatorChar Then
                strHDPath = strHDPath.Substring(0, strHDPath.Length - 1)
            End If

            Dim di As New System.IO.DriveInfo(strHDPath)

            ' A CD drive or a drive that is not ready stops the method here, before anything is
            ' copied or any UI state changes.
            If di.DriveType = IO.DriveType.CDRom Then
                MessageBox.Show("このドライブには書き込みできません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not di.IsReady Then
                MessageBox.Show("ドライブの準備ができていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            maxT = filePath.Length

            '画像ファイルかどうかチェックしてreDim

            Length = 0
            Dim MyFile As String
            ' Extension matching ignores case through ToUpper. Each accepted file grows strPath by
            ' one slot. Example: dropping a.jpg, b.txt and c.PNG gives strPath(1)="a.jpg",
            ' strPath(2)="c.PNG" and Length=2.
            For i = 1 To maxT
                MyFile = filePath(i - 1)
                strExt = Path.GetExtension(MyFile).ToUpper
                Select Case strExt
                    Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".HEIC", ".HEIF", ".WEBP"
                        Length = Length + 1
                        ReDim Preserve strPath(Length)
                        strPath(Length) = MyFile
                End Select
            Next i


            ' When no image was dropped, the method leaves before deselecting thumbnails or
            ' showing the wait cursor.
            If Length = 0 Then
                Exit Sub
            End If


            ThumbNailPictDeselect()

            Cursor = Cursors.WaitCursor

            'newFalieKen Ver.2.0.1
            ReDim FlagDD(Length)
            ' FlagDD(i) becomes True when the i-th dropped name already exists in the current
            ' folder; every entry starts as False.
            For i = 0 To Length
                FlagDD(i) = False
            Next i

            ' FlagResult starts as True for every entry and is handed to FileCopyWithOverWrite.
            ' Entries that are existing names and come back False are removed further down.
            ReDim FlagResult(Length)
            For i = 0 To Length
                FlagResult(i) = True
            Next i

            'Ver2.0.1
            ReDim Buffer(Length)
            ' For an existing name, Buffer holds the zero-based position of the matching file
            ' within strMyFile. It is used later to look up that file's picture number in Q.
            For i = 0 To Length
                Buffer(i) = 0
            Next i


            ' numPath starts at the number of dropped images and drops by one per name match,
            ' leaving the count of genuinely new files. Names are compared case-insensitively
            ' under the current culture.
            numPath = Length
            For FolderNameIndex = 1 To Length
                strShortName = Path.GetFileName(strPath(FolderNameIndex))
                For FileNameIndex = 1 To intFileKen
                    If String.Equals(strShortName, strMyFile(FileNameIndex), StringComparison.CurrentCultureIgnoreCase) = True Then
                        FlagDD(FolderNameIndex) = True
                        Buffer(FolderNameIndex) = FileNameIndex - 1
                        numPath = numPath - 1
                    End If
                Next FileNameIndex
            Next FolderNameIndex


            FileCopyWithOverWrite(strPath, FlagDD, FlagResult, strHDPath, numPath, Effect)

            Dim Lengthn As Integer

            Lengthn = 0
            ' Walks backwards so removing an entry never skips the next one. An existing name
            ' whose FlagResult is False is removed by shifting all later entries left by one.
            ' Example: Length=3 and entry 2 removed, so entry 3 moves to slot 2 and Length becomes
            ' 2. New files (FlagDD False) are never removed, so numPath still matches them.
            For FolderNameIndex = Length To 1 Step -1
                If FlagDD(FolderNameIndex) = True And FlagResult(FolderNameIndex) = False Then
                    For FileNameIndex = FolderNameIndex To Length - 1
                        strPath(FileNameIndex) = strPath(FileNameIndex + 1)
                        FlagDD(FileNameIndex) = FlagDD(FileNameIndex + 1)
                        FlagResult(FileNameIndex) = FlagResult(FileNameIndex + 1)
                        Buffer(FileNameIndex) = Buffer(FileNameIndex + 1)
                    Next FileNameIndex
                    Lengthn = Lengthn + 1
                End If
            Next FolderNameIndex
            Length = Length - Lengthn


            'Ver.2.0.1
            If m_UDValue = 0 Then
                縮小ToolStripButton1.Enabled = False 'm_UDValueがゼロの場合は最小
                拡大ToolStripButton1.Enabled = True
                拡大ToolStripMenuItem.Enabled = True
                縮小ToolStripMenuItem.Enabled = False
            End If

            ' Together with the tests for zero and for StepUDValue * MaxStep, this sets the zoom
            ' buttons and menu items. Shrink is disabled at the lower bound, enlarge at the upper
            ' bound, and both are enabled in between.
            If m_UDValue > 0 And m_UDValue < StepUDValue * MaxStep Then
                縮小ToolStripButton1.Enabled = True 'm_UDValueがゼロ以外の正の整数の場合は最小でも最大でもない
                拡大ToolStripButton1.Enabled = True
                拡大ToolStripMenuItem.Enabled = True
                縮小ToolStripMenuItem.Enabled = True
            End If
            If m_UDValue = StepUDValue * MaxStep Then
                縮小ToolStripButton1.Enabled = True 'm_UDValueが10の場合は最大
                拡大ToolStripButton1.Enabled = False
                拡大ToolStripMenuItem.Enabled = False
                縮小ToolStripMenuItem.Enabled = True
            End If

            '最大値を見つけて現在あるファイルに連続して追加する
            maxTemp = -1
            ' Finds the highest picture number in Q across all intTotalKen entries. maxTemp stays
            ' -1 when Q is empty, so new files are then numbered from 0.
            For FolderNameIndex = 0 To intTotalKen - 1
                If maxTemp < Q(FolderNameIndex) Then maxTemp = Q(FolderNameIndex)
            Next FolderNameIndex

            ' Reduces each path to its bare file name. Later code rebuilds full paths as mstrPath
            ' & name, and strMyFile and ThumbFileName store names only.
            For FolderNameIndex = 1 To Length
                strPath(FolderNameIndex) = Path.GetFileName(strPath(FolderNameIndex))
            Next FolderNameIndex


            ' Arrays grow only by numPath, because overwritten files that already existed reuse
            ' their existing slots.
            ReDim Preserve strMyFile(GetUbound(strMyFile) + numPath)
            ReDim Preserve ThumbBitmap(GetUbound(ThumbBitmap) + numPath)
            ReDim Preserve ThumbFileName(GetUbound(ThumbFileName) + numPath)

            ' ThumbGPS is grown only when GPS markers are on and the search has finished; the same
            ' condition guards the writes in the thumbnail loop.
            If FlagGPSTempMarker = True And FlagGPSSearchingCompleted = True Then
                'Ver.2.0.1
                ReDim Preserve ThumbGPS(GetUbound(ThumbGPS) + numPath)
            End If

            Max000 = 0
            ' New names are appended to strMyFile directly after the current intFileKen entries,
            ' keeping drop order.
            For FolderNameIndex = 1 To Length
                If FlagDD(FolderNameIndex) = False Then
                    Max000 = Max000 + 1
                    strMyFile(intFileKen + Max000) = strPath(FolderNameIndex)
                End If
            Next FolderNameIndex

            ' Sized from intFileKen before it is increased, so the new upper bound equals the new
            ' file count.
            ReDim Preserve PicNumStorage(intFileKen + numPath)

            ReDim Preserve Q(GetUbound(Q) + numPath)
            ' New Q entries continue numbering after maxTemp. Example: intTotalKen=5, maxTemp=4
            ' and numPath=2 give Q(5)=5 and Q(6)=6.
            For FolderNameIndex = 1 To numPath
                Q(intTotalKen + FolderNameIndex - 1) = maxTemp + FolderNameIndex
            Next FolderNameIndex

            ' The counters are raised only after the arrays are filled, because the indexing above
            ' relies on the old counts.
            intFileKen = intFileKen + numPath
            intTotalKen = intTotalKen + numPath
            StatusStripRefresh(StatusStrip1)

            ' Every thumbnail is a 24-bit uncompressed DIB of MyW x MyH. The negative height makes
            ' it top-down.
            With mBMI.bmiHeader
                .biSize = Len(mBMI.bmiHeader)
                .biBitCount = 24 'or 32
                .biHeight = -MyH
                .biWidth = MyW
                .biPlanes = 1
                .biCompression = BI_RGB
            End With

            ' Borrows the panel's HDC as the reference DC for all memory DCs and DIB sections; it
            ' is returned after the loop.
            mhDC = GdiHandles.HdcFromGraphics(g)

            Dim yC As Integer

            ' Picture numbers for existing files are read from Q starting at offset intFolderKen,
            ' since the first intFolderKen panel positions hold folders.
            Index = intFolderKen
            Max000 = 0

            For FolderNameIndex = 0 To Length - 1
                strShortName = strPath(FolderNameIndex + 1)

                '自分の描画場所を探す
                Dim re As Integer
                ' A return of 0 with a nonzero mHBitmap means the image was decoded into a bitmap
                ' to scale. Otherwise the file's icon is drawn instead.
                re = DrawPic(mstrPath & strShortName, mHBitmap, MyW, MyH, True, nWidth, nHeight, yC, False)
                ' New files take maxTemp+1, maxTemp+2 and so on in loop order, matching the Q
                ' values assigned above because Max000 restarts at 0. Example: with maxTemp=4 the
                ' second new file gets 6. An existing name reuses its Q value and overwrites that
                ' slot.
                If (FlagDD(FolderNameIndex + 1) = False) Then
                    PicNumBefore = maxTemp + Max000 + 1
                    Max000 = Max000 + 1
                Else
                    PicNumBefore = Q(Index + Buffer(FolderNameIndex + 1))
                End If
                'Ver.2.00101
                If FlagGPSTempMarker = True And FlagGPSSearchingCompleted = True Then
                    ' Writes only when ThumbGPS is large enough to hold this picture number.
                    If GetUbound(ThumbGPS) >= PicNumBefore Then
                        If cGPS.HasIDOKEIDOInfo(mstrPath & strShortName) Then
                            ThumbGPS(PicNumBefore) = True
                        Else
                            ThumbGPS(PicNumBefore) = False
                        End If
                    End If
                End If
                ' ThumbFileName is indexed by picture number rather than panel position, which is
                ' why the tooltip code looks names up through Q.
                ThumbFileName(PicNumBefore) = strShortName
                '縮小開始
                If re = 0 Then

                    If mHBitmap Then
                        'ＤＩＢ描画先の CreateDIBSection が呼ばれ、ＤＩＢが構成されます。
                        'pBits2 = 描画先の画像データがセットされているアドレス
                        'hBitmap はＤＩＢのハンドルが返ります。

                        mhDC_PicNumber = CreateCompatibleDC(mhDC)
                        ' The decoded bitmap becomes the StretchBlt source. Its previous object is
                        ' restored before the DC is deleted.
                        mhBitmapOld_PicNumber = SelectObject(mhDC_PicNumber, mHBitmap)
                        Dim pBM As BitmapEx '新ＢＭＰに関する構造体
                        '        '生成された擬似 DC のＨＤＣが返ります。
                        'ＢＩＴＭＡＰ用構造体のサイズ情報の取得
                        Call GetObject(mHBitmap, Marshal.SizeOf(GetType(BitmapEx)), pBM)
                        'ＢＩＴＭＡＰオブジェクトの幅と高さの取得
                        bmpWidth = pBM.bmWidth
                        bmpHeight = pBM.bmHeight


                        ' PicRect fills x1, y1, x2 and y2 from the bitmap size and the MyW x MyH
                        ' cell; these become the StretchBlt destination values.
                        PicRect(x1, y1, x2, y2, bmpWidth, bmpHeight, MyH, MyW)

                        ' One new DIB section is created per thumbnail. Its handle is kept in
                        ' ThumbBitmap and is not deleted here.
                        hBitmap = CreateDIBSection(mhDC, mBMI, DIB_RGB_COLORS, pBits2, 0, 0)
                        If hBitmap Then
                            Dim hDCtemp As Integer
                            hDCtemp = CreateCompatibleDC(mhDC)

                            '          '作業用領域を確保する

                            hBitmapOldTemp = SelectObject(hDCtemp, hBitmap)

                            Dim r As RECTEx
                            Call SetRect(r, 0, 0, MyW, MyH)
                            Dim WorkBrush As Integer
                            Dim WorkOldBrush As Integer
                            ' Fills the whole cell with light gray first, so any area the scaled
                            ' image does not cover keeps that background.
                            WorkBrush = CreateSolidBrush(RGB(224, 224, 224))
                            WorkOldBrush = SelectObject(hDCtemp, WorkBrush)
                            Call FillRect(hDCtemp, r, WorkBrush)
                            Call SelectObject(hDCtemp, WorkOldBrush)
                            Call DeleteObject(WorkBrush)

                            ' After HALFTONE is selected, the brush origin has to be reset before
                            ' stretching, otherwise halftone output can be misaligned.
                            Call SetStretchBltMode(hDCtemp, STRETCH_HALFTONE)
                            Call SetBrushOrgEx(hDCtemp, 0, 0, 0)
                            Call StretchBlt(hDCtemp, x1, x2, y1, y2, mhDC_PicNumber, 0, 0, bmpWidth, bmpHeight, SRCCOPY) '&HCC0020
                            ' '縮小された部分を作業用領域から戻す
                            Call SelectObject(hDCtemp, hBitmapOldTemp)

                            ' The DIB is deselected before its temporary DC is deleted, so the
                            ' bitmap outlives the DC and stays usable from ThumbBitmap.
                            Call DeleteDC(hDCtemp)
                            ThumbBitmap(PicNumBefore) = hBitmap

                        End If
                        ' Once scaled, the decoded source bitmap is freed; only the thumbnail DIB
                        ' survives.
                        Call SelectObject(mhDC_PicNumber, mhBitmapOld_PicNumber)
                        Call DeleteDC(mhDC_PicNumber)
                        Call DeleteObject(mHBitmap)
                    Else
                        ' ＤＩＢ を構成します。
                        hBitmap = CreateDIBSection(mhDC, mBMI, DIB_RGB_COLORS, pBits2, 0, 0)
                        If hBitmap Then
                            ' The image gave no bitmap handle, so the file icon is drawn into the
                            ' blank DIB instead.
                            DrawFileIcon(mstrPath & strShortName, hBitmap, mhDC)
                            ThumbBitmap(PicNumBefore) = hBitmap
                        End If
                    End If
                Else


                    ' DrawPic failed, so this file also gets an icon thumbnail rather than being
                    ' skipped.
                    hBitmap = CreateDIBSection(mhDC, mBMI, DIB_RGB_COLORS, pBits2, 0, 0)
                    If hBitmap Then
                        DrawFileIcon(mstrPath & strShortName, hBitmap, mhDC)
                        ThumbBitmap(PicNumBefore) = hBitmap
                    End If
                End If

            Next FolderNameIndex

            GdiHandles.ReleaseHdcOf(g, mhDC)
            mhDC = 0
            'mhDCをゼロに戻しておかないと、次の PicPanel_Paint用の mhDC = g.GetHdc でエラーになる
            '原因はたぶん g.ReleaseHdc(mhDC)したあと、PicPanel_Paint呼ばれるけどダブルバッファリングの関係で
            'ダブルバッファリングが原因かどうかわからないけど、g.ReleaseHdc(mhDC)を呼んでも、mhDCの値が残る
            'でmhDCがゼロでないので、PicPanel_Paintで「mhDC = g.GetHdc」で実行時エラーとなる訳です 

            'リサイズ前にPicPanelを再配列しないと縮小時でも拡大する場合がある
            TvPicNumRefresh()
            ' Clears the panel, rearranges it for m_PicRow, and repaints from the stored
            ' off-screen thumbnails using the same Graphics object.
            PicPanelClear()

            ArrangePanel(m_PicRow)

            ThumbNailRefreshFromOffScreen(g)

            GoogleEnabledChange()

            Cursor = Cursors.Default

        Catch ex As Exception

            ' Releases the HDC only if the failure occurred while it was borrowed.
            If mhDC <> 0 Then
                GdiHandles.ReleaseHdcOf(g, mhDC)
            End If

            Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

    End Sub


    ''' <summary>
    ''' Runs only when m_FlagShowPicNumOnOff is on. It re-expands the last selected virtual path
    ''' with FlagTVSelected raised just for that call, and the PIDL arguments are passed as zero.
    ''' </summary>
    Private Sub TvPicNumRefresh()
        'PicPanelに作成されたサムネールをツリービューの（その画像があるフォルダに）表示

        Dim pidl As System.IntPtr
        Dim pidlRel As System.IntPtr

        If m_FlagShowPicNumOnOff = True Then
            FlagTVSelected = True 'ノードの選択を伴って表示
            TV1DoExpand(m_TreeViewLastSelectedVirtualPath, pidl, pidlRel, False, False, True)

            FlagTVSelected = False
        End If

    End Sub


    Private Sub PicPanel_Click(sender As Object, e As EventArgs) Handles PicPanel.Click
        ' A click away from any thumbnail clears the selection. Mono raises Click for a right
        ' click before its menu opens (Windows raises none under the menu): that keeps the selection.
        If FlagThumbNailMouseDown = False AndAlso Not (TypeOf e Is MouseEventArgs AndAlso CType(e, MouseEventArgs).Button = MouseButtons.Right) Then
            ThumbNailPictDeselect()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the double-click landed on a thumbnail and the recycle bin is not shown.
    ''' Positions below intFolderKen open that folder; any other thumbnail opens the image viewer.
    ''' </summary>
    Private Sub PicPanel_DoubleClick(sender As Object, e As EventArgs) Handles PicPanel.DoubleClick
        'フォルダのダブルクリックの場合、ツリービューもダブルクリックに連動

        If FlagThumbNailMouseDown = False Then Exit Sub

        If FlagRecycleBin = True Then Exit Sub


        Try

            ' Converts the screen cursor to panel coordinates. GetIndex returns -1 for empty
            ' space, and that ends the handler.
            Dim pt As System.Drawing.Point = PicPanel.PointToClient(Cursor.Position)

            Dim Index As Integer

            Index = GetIndex(pt.X, pt.Y)

            Dim currPath As String

            If Index = -1 Then
                Exit Sub
            End If

            If Not Index > intFolderKen - 1 Then 'ファイルの場合（サムネイルが存在）
                ' Continues only when Q(Index) is a valid index into colPidlFQ.
                If Q(Index) <= colPidlFQ.Count - 1 Then
                    FlagProcedureComleted = False

                    Dim strName As String
                    strName = GetShellFolderName(Index)
                    ' A name containing ':' is replaced by the real path from
                    ' GetShellFolderRealPath when building the tree key.
                    If strName.IndexOf(":") = -1 Then
                        currPath = m_TreeViewLastSelectedVirtualPath & strTVPathSeparatorChar & strName 'サムネールではなく、フォルダファイル名のIndexとonclickされたPanelのtagが一致しない場合エラーになるので、ツリービュー経由でなく直接nodeを操作する
                    Else
                        currPath = m_TreeViewLastSelectedVirtualPath & strTVPathSeparatorChar & GetShellFolderRealPath(Index, True)
                    End If

                    If currPath <> String.Empty Then
                        ' Removes a trailing separator so currPath matches the child node keys
                        ' looked up below.
                        If currPath.Substring(currPath.Length - 1, 1) = strPathSeparatorChar Then
                            currPath = currPath.Substring(0, currPath.Length - 1)
                        End If
                    End If

                    戻るToolStripButton1.Enabled = True
                    進むToolStripButton1.Enabled = False
                    一つ上の階層へToolStripButton1.Enabled = True

                    'VirtualFolderPointはツリービューのノードが仮想フォルダ上にあるファイルの位置情報で配列のtop
                    'ThumbNailpidlFQは、その仮想フォルダ上にあるファイルのフルPIDL（仮想フォルダ名、図書館の名前表示のため）
                    'ThumbNailFormerIndexは、仮想フォルダ上にあるファイルの順番（マイドキュメント、ピクチャーとかにあるフォルダーの順番）
                    'ローカルフォルダでもThumbNailpidlFQ、ThumbNailFormerIndexは同じ動作
                    ThumbNailFormerIndex(VirtualFolderPoint) = Q(Index)
                    ' Records history. The current folder's Q value is stored at the current
                    ' point, the point advances, and every PIDL from there up is freed, discarding
                    ' forward history. Example: point 2 with upper bound 4 frees 3 and 4, shrinks
                    ' both arrays to 0..3 and puts the new clone at 3.
                    VirtualFolderPoint = VirtualFolderPoint + 1
                    For i As Integer = VirtualFolderPoint To GetUbound(ThumbNailpidlFQ)
                        FreePIDL(ThumbNailpidlFQ(i))
                    Next

                    ReDim Preserve ThumbNailpidlFQ(VirtualFolderPoint)
                    ReDim Preserve ThumbNailFormerIndex(VirtualFolderPoint)


                    ' Cloned so the history owns its own PIDL, independent of the colPidlFQ
                    ' collection.
                    ThumbNailpidlFQ(VirtualFolderPoint) = CShItem.PIDLClone(colPidlFQ.Item(Q(Index)))

                    '追加した領域を初期化
                    ThumbNailFormerIndex(VirtualFolderPoint) = -1

                    FlagDoUnDoFunction = True

                    ' The waiting label is skipped when moving from the network node. For the
                    ' network entry itself, it is shown only when m_NetworkShowSetting is 0.
                    If strName <> m_NetworkDisplayName Then
                        If Not TV1.SelectedNode Is Nothing Then
                            If TV1.SelectedNode.Text <> m_NetworkDisplayName Then
                                ShowlblWaiting()
                            End If
                        End If
                    Else
                        If m_NetworkShowSetting = 0 Then
                            '（「ファイルの種類のみ表示」の場合、ファイルの中にフォルダもあるので、node削除してはだめ
                            ShowlblWaiting()
                        End If
                    End If



                    With TV1

                        ' With children present, the matching child is selected by its currPath
                        ' key. If the key is not found, the tree is refreshed once and the lookup
                        ' is retried.
                        If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Nodes.Count > 0 Then
                            ' .SelectedNode.Expand() は、展開が済んでいないのでおそらくnodeをクリック(clicked=true)したことで展開済みだと思われるがはっきりわからない
                            .SelectedNode.Expand()

                            If .SelectedNode.Nodes(currPath) Is Nothing Then
                                DoRefresh(False, False)
                            End If
                            If Not .SelectedNode.Nodes(currPath) Is Nothing Then
                                .SelectedNode = .SelectedNode.Nodes(currPath)
                            End If

                            .SelectedNode.EnsureVisible()
                        Else '未展開の場合isClickなしなので単純にTV1DoExpand()を使う

                            ' Without an expanded node, the clicked name is appended to the real
                            ' node path. SetPIDL builds m_Csh from it, and the thumbnails are
                            ' shown only when both PIDLs are nonzero.
                            m_TreeViewRealNodePath = m_TreeViewRealNodePath & ThumbFileName(Index) & strPathSeparatorChar

                            SetPIDL()

                            If m_Csh.PIDL <> IntPtr.Zero And m_Csh.relPIDL <> IntPtr.Zero Then
                                ThumbNailShow(m_TreeViewRealNodePath, m_Csh.PIDL, m_Csh.relPIDL)
                            End If
                        End If
                    End With


                    FlagProcedureComleted = True

                    HidelblWaiting()

                    FlagDoUnDoFunction = False

                End If
            Else

                ' m_ImageViewFrom is set before showing ImageView; nothing happens if the viewer
                ' is already open.
                If IsFormShown("ImageView") = False Then
                    m_ImageViewFrom = EnumImageViewFrom.MM_FromfrmMain
                    ImageView.Show()
                End If


            End If

        Catch ex As Exception

            HidelblWaiting()
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Resolves the network display name only once; later calls reuse the cached value. Both shell
    ''' items are disposed after the read.
    ''' </summary>
    Private Sub SetNetworkDisplayName()

        If m_NetworkDisplayName = String.Empty Then

            Dim MyNet As CShItem
            MyNet = New CShItem

            Dim MyNetEx As CShItem

            MyNetEx = MyNet.GetCShItemEx(Val(18))
            m_NetworkDisplayName = MyNetEx.DisplayName
            MyNetEx.Dispose()
            MyNet.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Acts only when no tree node is selected and a real path exists. The previous m_Csh is
    ''' disposed first, and a new one is assigned only when both PIDLs come back nonzero.
    ''' </summary>
    Private Sub SetPIDL()

        Dim pidl As System.IntPtr
        Dim pidlRel As System.IntPtr

        If Tv1.SelectedNode Is Nothing Then
            If m_TreeViewRealNodePath <> String.Empty Then

                If Not m_Csh Is Nothing Then
                    m_Csh.Dispose()
                End If


                pidl = mDrawPicture.GetPIDL(m_TreeViewRealNodePath, pidlRel)
                If pidl <> IntPtr.Zero And pidlRel <> IntPtr.Zero Then

                    m_Csh = New CShItem

                    m_Csh.PIDL = pidl
                    m_Csh.relPIDL = pidlRel
                    m_Csh.Path = m_TreeViewRealNodePath

                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Keeps refusing the drop for as long as this panel's own drag is in progress; otherwise the
    ''' effect set in DragEnter stands.
    ''' </summary>
    Private Sub PicPanel_DragOver(sender As Object, e As DragEventArgs) Handles PicPanel.DragOver

        If FlagThumbNailDragDrop = True Then
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Refuses drops onto a WPD location and during the panel's own drag. Otherwise it allows Copy
    ''' as soon as one dropped file has an image extension, even if the others do not.
    ''' </summary>
    Private Sub PicPanel_DragEnter(sender As Object, e As DragEventArgs) Handles PicPanel.DragEnter

        If Not Tv1.SelectedNode Is Nothing Then

            If IsWPD(CType(Tv1.SelectedNode.Tag, CShItem).Path) = True Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If

        If FlagThumbNailDragDrop = True Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        Dim strPath() As String

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            'WPDファイルは　""
            strPath = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

            Dim MyFile As String
            Dim strExt As String

            ' An empty path array skips the loop and ends with None.
            For i = 0 To mDrawPicture.GetUbound(strPath)
                MyFile = strPath(i)
                strExt = Path.GetExtension(MyFile).ToUpper
                'Ver2.0.1 画像ファイル形式を追加
                'Ver2.0.1 HEIC/HEIFを追加
                'Ver2.0.1 WEBPを追加
                Select Case strExt
                    Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".HEIC", ".HEIF", ".WEBP"
                        e.Effect = DragDropEffects.Copy
                        Exit Sub
                End Select

            Next i

            e.Effect = DragDropEffects.None

        Else

            e.Effect = DragDropEffects.None

        End If

    End Sub


    ''' <summary>
    ''' Always copies, whatever effect the source offered, and ignores drops that carry no paths.
    ''' </summary>
    Private Sub PicPanel_DragDrop(sender As Object, e As DragEventArgs) Handles PicPanel.DragDrop

        If FlagThumbNailDragDrop = True Then Exit Sub

        Dim strPath() As String

        If e.Effect = DragDropEffects.None Then
            Exit Sub
        Else

            strPath = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

            If GetUbound(strPath) = -1 Then
                Exit Sub
            End If

            DragDropPictureShow(strPath, DragDropEffects.Copy)
            'strPathにドロップされたファイルが格納されている
        End If


    End Sub


    ''' <summary>
    ''' A left-button move outside dragBox starts an outgoing drag of the selected thumbnails.
    ''' PicNumStorage(1..SelectedTotalNum) holds zero-based positions, hence the +1 into strMyFile;
    ''' for example PicNumStorage(1)=0 maps to strMyFile(1).
    ''' </summary>
    Private Sub PicPanel_MouseMove(sender As Object, e As MouseEventArgs) Handles PicPanel.MouseMove


        Dim strPath() As String = Nothing

        Try
            If e.Button = MouseButtons.Left Then
                'ドラッグボックスから出たかを調べる
                If dragBox <> Rectangle.Empty AndAlso
                    Not dragBox.Contains(e.X, e.Y) Then

                    If SelectedTotalNum = 0 Then
                        Exit Sub
                    End If
                    'ドラッグ元にマウスが移動した時
                    'ドラッグ開始
                    m_nodeDrag = Tv1.SelectedNode

                    ReDim strPath(SelectedTotalNum - 1)

                    For i As Integer = 1 To SelectedTotalNum
                        strPath(i - 1) = mstrPath & strMyFile(PicNumStorage(i) + 1)
                    Next

                    ' DoDragDrop blocks until the drag ends, so raising the flag first makes the
                    ' panel's own drag handlers reject a drop onto itself. The flag is cleared
                    ' afterwards.
                    FlagThumbNailDragDrop = True
                    Dim dataObj As DataObject = New DataObject(DataFormats.FileDrop, strPath)
                    Dim result As DragDropEffects = DirectCast(sender, PictureBox).DoDragDrop(dataObj, DragDropEffects.Copy Or DragDropEffects.Move)
                    dragBox = Rectangle.Empty


                    If result And DragDropEffects.Move = DragDropEffects.Move Then
                        btnRefresh.PerformClick()
                    End If

                    ' Clears the tree's drag highlight state and repaints the tree.
                    clickedNode = Nothing
                    m_nodeHighlight = Nothing
                    Tv1.Refresh()

                    FlagThumbNailDragDrop = False

                End If

            End If

            ' Hovering gives the panel focus. The tooltip is set only when the hovered label
            ' changes, and m_LabelFileNameIndex prevents resetting the same text on every move.
            ' The empty Catch discards any error raised here.
            If PicPanel.Visible Then
                PicPanel.Select()

                If FlagDraw Then Exit Sub
                If ToolTip1 Is Nothing Then Exit Sub

                Dim LabelIndex As Integer
                LabelIndex = GetLabelRealIndex(e.X, e.Y)
                If LabelIndex <> -1 Then

                    If OldLabelIndex <> LabelIndex Then
                        ToolTip1.SetToolTip(PicPanel, String.Empty)
                    End If
                    If ThumbFileName Is Nothing Then
                        'ファイル削除中にフォルダーを選択した場合(mbolDeleteDelNodeが）
                    Else
                        If LabelIndex <> m_LabelFileNameIndex Then 'サムネイル作成に時間がかかる場合、描画完了前にthumbfilenameを取得してしまう為
                            ' LabelIndex is a panel position, so Q maps it to the picture number
                            ' that ThumbFileName is keyed by.
                            ToolTip1.SetToolTip(PicPanel, ThumbFileName(Q(LabelIndex)))
                            m_LabelFileNameIndex = LabelIndex
                        End If
                    End If

                Else
                    'フォルダーのサムネイル作成中にサムネイルにマウス(Mouseover)を当てるとサムネイル作成後片っ端から次々縮
                    ToolTip1.SetToolTip(PicPanel, String.Empty)
                    m_LabelFileNameIndex = -1
                End If

                OldLabelIndex = LabelIndex

            End If
        Catch

        End Try

    End Sub


    ''' <summary>
    ''' Waits st milliseconds without freezing the UI. With zero handles, MsgWaitForMultipleObjects
    ''' sleeps until input arrives or the remaining time runs out. A return of 0 means input is
    ''' queued, and DoEvents processes it before the deadline is checked again.
    ''' </summary>
    Sub WaitTime(ByVal st As Integer) 'sec　ミリセカンド
        Try

            Dim dt1 As DateTime

            dt1 = DateTime.Now
            dt1 = dt1.AddMilliseconds(st)
            Do While dt1 >= DateTime.Now
                If MsgWaitForMultipleObjects(0, 0, False, dt1.Subtract(DateTime.Now).TotalMilliseconds, QS_ALLINPUT) = 0 Then
                    Application.DoEvents()
                End If
            Loop

        Catch ex As Exception
            Call MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
