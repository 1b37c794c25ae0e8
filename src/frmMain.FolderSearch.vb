' Builds the thumbnail state for a folder view and keeps it current as files are added.
' FolderSearch walks a folder's subfolders through the shell and gives each one an icon tile.
' GetWPDPicFile then copies the JPEG/HEIC files of a portable device folder into a temporary
' folder and appends placeholder tiles for them after the folder tiles. AddThumbNailPic appends
' one file later, redraws its tile through OneThumbNailRefresh and scrolls to it with
' ThumbnailPicEnsureVisibleEx. All of them share Q (index to ThumbBitmap/ThumbFileName slot),
' strMyFile (1-based file names under mstrPath) and the counters intFolderKen, intFileKen and
' intTotalKen.
Imports System.Management
Imports System.Runtime.InteropServices
Imports PortableDeviceApiLib
Imports Sky_eye.mThreadForm
Imports Sky_eye.mDrawPicture
Imports Sky_eye.mFSO
Imports Sky_eye.mGeneral
Imports Sky_eye.mListViewCompare
Imports Sky_eye.ShellDll

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "フィールド"
#End Region

#Region "メソッド"
    ''' <summary>
    ''' Lists the subfolders of the folder given by pidlfqParent, skipping those IsFolderCompressed
    ''' accepts by extension. For each one it stores a relative PIDL clone in m_colPidlRels and a
    ''' full PIDL clone in colPidlFQ, and renders a grey MyW×MyH tile with the folder's icon centred
    ''' into ThumbBitmap. It then sorts the rows with ListViewCompareProc and rebuilds Q and
    ''' FolderInitQ from the sorted order. tmpintFolderKen returns the folder count. The function
    ''' returns False only when FlagThumbNailShowCompleted turns on during the loop.
    ''' </summary>
    Private Function FolderSearch(ByRef tmpintFolderKen As Integer, _
ByVal pidlfqParent As IntPtr, ByVal pidlrelParent As IntPtr, _
ByVal FlagDoEvents As Boolean) As Boolean
        'フォルダを開いた時にそのフォルダ内にあるすべてのフォルダの数を採集し、ファイル数とともにセットするプロシージャ
        'pidlfとpidlrelの引数はFolderSearch(m_Csh.PIDLFQParent(), m_Csh.PIDLItemRel)で渡される
        Dim DC As Integer
        Dim NewBmp As Integer, OldBmp As Integer, hBmpOld As Integer
        Dim BMI As mDrawPicture.BITMAPINFO
        Dim rt As mPrintPreview.RECTEx
        Dim hBrushBack As Integer, hBrushOld As Integer
        ' Static, so a PIDL still held after an early Exit Function survives into the next call,
        ' which frees it first.
        Static ppvOut As IntPtr
        Dim ppvBits As Integer
        Dim l As Integer, t As Integer, w As Integer
        Dim g As Graphics

        ' This Graphics supplies the DC for CreateDIBSection; the DC is handed back by
        ' ReleaseHdcOf at the end of the normal path.
        g = PicPanel.CreateGraphics
        ' From here a failing call just moves on to the next statement, so a null shell interface
        ' or a failed COM call does not stop the loop.
        On Error Resume Next

        If Not m_colPidlRels Is Nothing Then
            ClearListView(ListView2)
        End If
        Dim lvitem As New LVITEM
        Dim psfParent As IShellFolder = Nothing, _
        psfFolder As IShellFolder = Nothing
        Dim hr As Long
        Dim pfad As String '絶対パス
        Dim attr As SFGAO
        Dim penum As IEnumIDList = Nothing
        Dim fileinfo As New SHFILEINFO
        Dim ExtName1 As String
        Dim FlagFolderCompress As Boolean
        Dim item As ListViewItem = Nothing
        ' Static for the same reason as ppvOut: the early exit inside the enumeration loop skips
        ' the frees at the bottom of the loop.
        Static pidlChild As IntPtr
        Dim szName As String
        Dim cnt As Integer
        Dim penumGetNext As Integer
        Dim pidlTmpFQ As IntPtr
        Dim psfTmpParent As IShellFolder = Nothing
        Dim pidlCloneTmp As IntPtr
        If ppvOut <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(ppvOut)
            ppvOut = IntPtr.Zero
        End If
        If pidlChild <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(pidlChild)
            pidlChild = IntPtr.Zero
        End If

        ' Both lists are rebuilt from empty on every call, so their indexes line up with the
        ' folder tiles created below.
        m_colPidlRels = New ArrayList
        colPidlFQ = New ArrayList
        'ファイル用
        BMI.bmiHeader.biSize = CType(Marshal.SizeOf(BMI.bmiHeader), Integer)
        BMI.bmiHeader.biBitCount = 24      '24bit
        ' A negative height makes a top-down DIB, so row 0 of the tile is its top line.
        BMI.bmiHeader.biHeight = -MyH        '上からのDIB
        BMI.bmiHeader.biWidth = MyW         '幅
        BMI.bmiHeader.biPlanes = 1
        BMI.bmiHeader.biCompression = BI_RGB
        DC = GdiHandles.HdcFromGraphics(g)

        With ListView2
            w = .Width
            .Columns.Clear()
            ' The first column gets four fifths of the width and the number column one fifth; e.g.
            ' a width of 500 gives 400 and 100.
            .Columns.Add("ファイル名", CType(w * 4 / 5, Integer), HorizontalAlignment.Left)
            .Columns.Add("番号", CType(w / 5, Integer), HorizontalAlignment.Left)
            .View = View.Details 'ListView2を詳細表示に設定
            .Items.Clear()
        End With

        'Folderアイコン用
        l = CType((MyW - 32) / 2, Integer)
        t = CType((MyH - 32) / 2, Integer)

        '*** フォルダ内の下位フォルダーすべてに関する索引用の名前一覧作成（テスト）
        Call SHGetDesktopFolder(psfFolder)
        ' Binds the folder's full PIDL under the desktop; if binding gives nothing, the desktop
        ' itself is enumerated instead.
        psfFolder.BindToObject(pidlfqParent, 0, IID_IShellFolder, psfParent)
        If psfParent Is Nothing Then
            psfParent = psfFolder
        End If
        m_isfParentFolder = psfParent  'グローバル
        ' Default attributes assumed when the parent PIDL cannot be found. HASSUBFOLDER is set in
        ' them, so enumeration still runs in that case.
        attr = SFGAO.SHARE Or SFGAO.HASSUBFOLDER
        ' The returned value is used as the parent folder's PIDL; the child part it hands back in
        ' pidlChild is not needed and is freed at once.
        hr = CShItem.TrimPidl(pidlfqParent, pidlChild)
        If pidlChild <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(pidlChild)
            pidlChild = IntPtr.Zero
        End If
        pidlTmpFQ = New IntPtr(hr)
        If pidlTmpFQ <> IntPtr.Zero Then
            psfFolder.BindToObject(pidlTmpFQ, 0, IID_IShellFolder, psfTmpParent)
            If psfTmpParent Is Nothing Then
                psfTmpParent = psfFolder
            End If
            Dim pidress(0) As IntPtr
            pidress(0) = pidlrelParent
            ' Asks the parent folder for the real attributes of this folder only, overwriting the
            ' defaults; attr is both input mask and output.
            psfTmpParent.GetAttributesOf(1, pidress, attr)
            Marshal.FreeCoTaskMem(pidlTmpFQ)
        End If

        ' For the network node, DoEvents is turned off for the whole loop and a wait cursor and
        ' the connecting label are shown, presumably because enumeration there is slow.
        If Tv1.SelectedNode.Text = cPublicVar.m_NetworkDisplayName Then
            Me.Cursor = Cursors.WaitCursor
            FlagDoEvents = False
            ShowlblConnecting(True)
        End If
        'ListViewへの加工
        Dim itemcount As Integer

        itemcount = 0

        tmpintFolderKen = 0
        If CBool(attr And SFGAO.HASSUBFOLDER) Then 'フォルダーを含んでいたとき
            'http://www.microsoft.com/japan/msdn/library/windows/windowsxp/aa908749.aspx
            'Shell Special Folders Viewer という名前の C# で書かれたサンプルソースです
            If SUCCEEDED(psfParent.EnumObjects(Me.Handle.ToInt32, SHCONTF.FOLDERS Or SHCONTF.INCLUDEHIDDEN, penum)) Then
                With ListView2
                    .BeginUpdate()
                    ' GetNext returns 0 while it produced an item, so the loop ends on the first
                    ' non-zero result.
                    penumGetNext = penum.GetNext(1, pidlChild, 0)
                    Do While penumGetNext = 0
                        ' Full PIDL of the child, built by joining parent and child; SHGetFileInfo
                        ' and GetPathFromPIDL need the full form.
                        ppvOut = CShItem.concatPidls(pidlfqParent, pidlChild)
                        If ppvOut <> IntPtr.Zero Then 'ただのテスト
                            If Not SHGetFileInfo(ppvOut, 0, _
                               fileinfo, Marshal.SizeOf(fileinfo), _
                               1800) = IntPtr.Zero Then
                                ' Pumping messages here lets the user act during a long scan; any
                                ' such action that sets FlagThumbNailShowCompleted makes the next
                                ' check abandon the scan.
                                If FlagDoEvents Then Application.DoEvents()
                                If FlagThumbNailShowCompleted Then
                                    FlagDraw = False
                                    FolderSearch = False
                                    Me.Cursor = Cursors.Default
                                    Call HidelblConnecting()
                                    Exit Function
                                End If
                                szName = GetStrFromBufferA(fileinfo.szDisplayName)
                                ExtName1 = System.IO.Path.GetExtension(szName)
                                FlagFolderCompress = IsFolderCompressed(ExtName1)
                                If FlagFolderCompress = False Then
                                    'ファイル名
                                    item = New ListViewItem
                                    item.Text = szName '表示名
                                    '通し番号
                                    item.SubItems.Add(cnt.ToString)
                                    .Items.Add(item)
                                    'pidlクローンの生成
                                    pidlCloneTmp = CShItem.PIDLClone(pidlChild)
                                    'グローバルなA1に代入
                                    m_colPidlRels.Add(pidlCloneTmp)

                                    cnt = cnt + 1
                                    'Mystring
                                    lvitem.iItem = cnt - 1

                                    'Lparam
                                    lvitem.iSubItem = 0
                                    lvitem.mask = LVIF_PARAM
                                    ' The row's lParam is set to the value AddHandle returns for
                                    ' the relative PIDL clone, so the compare procedure and
                                    ' ListView_GetListItem work from per-row data rather than
                                    ' text.
                                    lvitem.lParam = GdiHandles.AddHandle(pidlCloneTmp)
                                    ListView_SetItem(.Handle.ToInt32, lvitem)

                                    'フォルダー内フォルダの数を採集する
                                    tmpintFolderKen = tmpintFolderKen + 1
                                    pfad = GetPathFromPIDL(ppvOut)
                                    colPidlFQ.Add(CShItem.PIDLClone(ppvOut))
                                    ' Kept equal to the folder count so far; a later GetWPDPicFile
                                    ' call adds files on top of it.
                                    intTotalKen = tmpintFolderKen

                                    'サムネイル用
                                    ReDim Preserve Q(tmpintFolderKen - 1)
                                    ReDim Preserve ThumbBitmap(tmpintFolderKen - 1)
                                    ReDim Preserve ThumbFileName(tmpintFolderKen - 1)
                                    Q(tmpintFolderKen - 1) = tmpintFolderKen - 1
                                    'アイコンのDIB化
                                    OldBmp = CreateDIBSection(DC, BMI, DIB_RGB_COLORS, ppvBits, 0, 0)
                                    If OldBmp Then
                                        ' 内容をコピー
                                        NewBmp = CreateCompatibleDC(DC)
                                        hBmpOld = SelectObject(NewBmp, OldBmp)
                                        ' 背景を描く
                                        SetRect(rt, 0, 0, MyW, MyH)
                                        hBrushBack = CreateSolidBrush(RGB(224, 224, 224)) ' 背景色
                                        hBrushOld = SelectObject(NewBmp, hBrushBack)
                                        FillRect(NewBmp, rt, hBrushBack)
                                        SelectObject(NewBmp, hBrushOld)
                                        DeleteObject(hBrushBack)
                                        DrawIcon(NewBmp, l, t, fileinfo.hIcon)
                                        SelectObject(NewBmp, hBmpOld)
                                        ' The memory DC is deleted after the tile is selected back
                                        ' out, so the bitmap stays valid for later drawing.
                                        DeleteDC(NewBmp)
                                        ThumbBitmap(tmpintFolderKen - 1) = OldBmp
                                    End If
                                    ' The icon from SHGetFileInfo is owned by the caller and is
                                    ' destroyed once drawn into the tile.
                                    DestroyIcon(fileinfo.hIcon)
                                    ThumbFileName(tmpintFolderKen - 1) = szName
                                End If
                            End If
                            ' The full PIDL and the enumerated child are freed each pass and the
                            ' variables are zeroed, so the static copies do not point at freed
                            ' memory.
                            Marshal.FreeCoTaskMem(ppvOut)
                            ppvOut = IntPtr.Zero
                        End If
                        Marshal.FreeCoTaskMem(pidlChild)
                        pidlChild = IntPtr.Zero
                        penumGetNext = penum.GetNext(1, pidlChild, 0)
                    Loop
                    .EndUpdate()
                End With
            End If
            With ListView2
                If tmpintFolderKen > 0 Then
                    '表示順を並び替える
                    newProcAddrListView = New ListViewCompareProcDelegate(AddressOf ListViewCompareProc)
                    ' itemcount is still 0 here and goes to the compare procedure as its sort
                    ' parameter.
                    Call ListView_SortItems(.Handle.ToInt32, newProcAddrListView, itemcount)
                    ' Q is rebuilt with one entry per row; FolderInitQ keeps a copy of this sorted
                    ' order.
                    ReDim Q(.Items.Count - 1)
                    ReDim FolderInitQ(GetUbound(Q))
                    For itemcount = 0 To .Items.Count - 1
                        'Q()の中には、ListView2に入れられた物それぞれにソートされた並びの順番が入っている
                        '例えば.Items(0).SubItems(1).TextにIF-IMG_0924.JPGの場合、
                        '0924に当たるQ(0)には[0]が入っており、従ってこのファイルはソート順の0番目であることがわかる
                        Q(itemcount) = CInt(ListView_GetListItem(itemcount, .Handle.ToInt32))
                        FolderInitQ(itemcount) = Q(itemcount)
                    Next
                End If
            End With
            ' ListView2 is only a sorting aid; after Q is read back it is cleared, so it never
            ' shows the folder list.
            Call ClearListView(ListView2)
        End If
        GdiHandles.ReleaseHdcOf(g, DC)
        FolderSearch = True
        Me.Cursor = Cursors.Default
        Call HidelblConnecting()
    End Function
    ''' <summary>
    ''' Returns the smallest value missing above the lowest value in D, or the maximum plus one when
    ''' there is no gap. E.g. {3,0,1} sorts to {0,1,3} and returns 2, while {0,1,2} returns 3. D
    ''' itself is left unsorted because the sort works on a copy.
    ''' </summary>
    Private Function GetTargetIndex(ByVal D() As Integer) As Integer
        'D():全体を表すフォルダ内の索引順
        'ファイルの追加やコピー&ペーストでファイルを追加する時、新しいファイルの索引順番号を得るための関数
        Dim tmpArray(GetUbound(D)) As Integer, i As Integer
        Array.Copy(D, tmpArray, GetUbound(D) + 1)
        Array.Sort(tmpArray)

        ' Only gaps between neighbours are found, so values below the minimum are never returned;
        ' e.g. {2,3} gives 4, not 0.
        For i = 0 To GetUbound(tmpArray) - 1
            If tmpArray(i) + 1 < tmpArray(i + 1) Then
                Return tmpArray(i) + 1
            End If
        Next i

        Return tmpArray(GetUbound(tmpArray)) + 1

    End Function

    ''' <summary>
    ''' Redraws the tile stored at slot Q(TargetDIndex) for the file strMyFile(TargetstrMyfileKen)
    ''' under mstrPath. The old tile bitmap is deleted and replaced with a scaled picture on a grey
    ''' background, or with the file's icon when DrawPic produces no bitmap. Nothing happens when Q
    ''' is empty.
    ''' </summary>
    Public Sub OneThumbNailRefresh(ByVal TargetDIndex As Integer, ByVal TargetstrMyfileKen As Integer)
        'add folder内の個々のサムネイルを再表示する
        'AddThumbNailPicから来る
        Dim tmpDestDC As Integer, tmpTargetBitmap As Integer
        Dim MoldPaste As Integer
        Dim tmpThumbnailDC As Integer
        Dim psi As BitmapEx, tmpHBitmapWidth As Integer, tmpHBitmapHeight As Integer
        Dim tmpdestX As Integer, tmpdestY As Integer, tmpdestw As Integer, tmpdesth As Integer
        Dim strTargetFile As String, tmpTargetQIndex As Integer
        Dim tmpThumbnailDC2 As Integer
        Dim tmpMemDC2 As Integer
        Dim tmpHBitmapOld2 As Integer
        Dim hBrushOld As Integer
        Dim tmpHBitmap As Integer
        Dim hBackBrush As Integer
        Dim rt As mPrintPreview.RECTEx
        ' header
        Dim BMI As mDrawPicture.BITMAPINFO
        BMI = New mDrawPicture.BITMAPINFO
        Dim ppvOut As Integer
        Dim bmpWidth As Integer = Nothing, bmpHeight As Integer = Nothing
        Dim GPPropertyItems As Integer = Nothing

        'Gdiを使って描画

        If GetUbound(Q) >= 0 Then
            Dim g As Graphics = PicPanel.CreateGraphics
            tmpThumbnailDC2 = GdiHandles.HdcFromGraphics(g)
            tmpTargetQIndex = Q(TargetDIndex)
            strTargetFile = strMyFile(TargetstrMyfileKen)

            ' A non-zero handle means a tile already exists in that slot; it is deleted before
            ' replacement.
            If ThumbBitmap(tmpTargetQIndex) Then
                DeleteObject(ThumbBitmap(tmpTargetQIndex))
                ThumbBitmap(tmpTargetQIndex) = 0
            End If
            With BMI
                .Initialize()
                .bmiHeader.biSize = CType(Marshal.SizeOf(.bmiHeader), Integer)
                .bmiHeader.biBitCount = 24      '24bit
                ' Unlike FolderSearch, the height is positive here, so this DIB is bottom-up.
                .bmiHeader.biHeight = MyH
                .bmiHeader.biWidth = MyW         '幅
                .bmiHeader.biPlanes = 1
                .bmiHeader.biCompression = BI_RGB
            End With
            ' DrawPic is expected to put a bitmap handle in tmpHBitmap sized to fit MyW×MyH, or
            ' leave it 0, in which case the icon branch below is used.
            DrawPic(mstrPath & strTargetFile, tmpHBitmap, MyW, MyH, cPublicVar.m_FlagUseExifPic, bmpWidth, bmpHeight, GPPropertyItems, True)
            If tmpHBitmap Then
                tmpThumbnailDC = CreateCompatibleDC(tmpThumbnailDC2)
                MoldPaste = SelectObject(tmpThumbnailDC, tmpHBitmap)
                ' Reads the real pixel size of the loaded bitmap; PicRect uses it with MyW/MyH to
                ' fill in the destination x, width, y and height.
                GetBitmapObject(tmpHBitmap, Marshal.SizeOf(GetType(BitmapEx)), psi)
                tmpHBitmapWidth = psi.bmWidth
                tmpHBitmapHeight = psi.bmHeight
                PicRect(tmpdestX, tmpdestw, tmpdestY, tmpdesth, tmpHBitmapWidth, tmpHBitmapHeight, MyH, MyW)

                tmpDestDC = tmpThumbnailDC2
                tmpTargetBitmap = CreateDIBSection(tmpDestDC, BMI, DIB_RGB_COLORS, ppvOut, 0, 0)
                If tmpTargetBitmap Then
                    ' 内容をコピー
                    tmpMemDC2 = CreateCompatibleDC(tmpThumbnailDC2)
                    tmpHBitmapOld2 = SelectObject(tmpMemDC2, tmpTargetBitmap)
                    ' 背景を描く
                    SetRect(rt, 0, 0, MyW, MyH)
                    hBackBrush = CreateSolidBrush(RGB(224, 224, 224)) ' 背景色
                    hBrushOld = SelectObject(tmpMemDC2, hBackBrush)
                    FillRect(tmpMemDC2, rt, hBackBrush)
                    SelectObject(tmpMemDC2, hBrushOld)
                    DeleteObject(hBackBrush)

                    'SetStretchBltModeは削除してはいけない! 縮小拡大しない限り入らないため混乱???
                    SetStretchBltMode(tmpMemDC2, STRETCH_HALFTONE)
                    SetBrushOrgEx(tmpMemDC2, 0, 0, 0)
                    ' Copies the whole source bitmap into the destination rectangle from PicRect,
                    ' so the grey fill stays visible around a picture whose aspect ratio differs
                    ' from the tile.
                    StretchBlt(tmpMemDC2, tmpdestX, tmpdestY, tmpdestw, tmpdesth, tmpThumbnailDC, 0, 0, tmpHBitmapWidth, tmpHBitmapHeight, SRCCOPY)
                    SelectObject(tmpMemDC2, tmpHBitmapOld2)
                    DeleteDC(tmpMemDC2)
                    'Bitmap配列に取り込む
                    ThumbBitmap(tmpTargetQIndex) = tmpTargetBitmap
                End If
                SelectObject(tmpThumbnailDC, MoldPaste)
                DeleteDC(tmpThumbnailDC)
                ' The source bitmap from DrawPic is only needed for the copy and is deleted; the
                ' tile keeps its own DIB.
                DeleteObject(tmpHBitmap)
            Else 'アイコンサムネイルを採用する
                tmpDestDC = tmpThumbnailDC2
                tmpTargetBitmap = CreateDIBSection(tmpDestDC, BMI, DIB_RGB_COLORS, ppvOut, 0, 0)
                If tmpTargetBitmap Then
                    Call DrawFileIcon(mstrPath & strTargetFile, tmpTargetBitmap, tmpDestDC)
                    ThumbBitmap(tmpTargetQIndex) = tmpTargetBitmap
                End If
            End If
            GdiHandles.ReleaseHdcOf(g, tmpThumbnailDC2)
            tmpThumbnailDC2 = Nothing
            g.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Adds one file name at the end of the view: display index k2 (the old intTotalKen) maps to a
    ''' new slot given by GetTargetIndex(Q). The file is stored at strMyFile(intFileKen) after the
    ''' counter is increased. Then its tile is drawn, the panel is laid out again and the view
    ''' scrolls to the tile.
    ''' </summary>
    Public Sub AddThumbNailPic(ByVal strFileName As String)
        '追加用サムネイルの追加
        Dim TargetDIndex As Integer, TargetQIndex As Integer, TargetstrMyfileKen As Integer
        Dim k1 As Integer
        Dim k2 As Integer
        k1 = intFolderKen
        k2 = intTotalKen
        'ThumbBitmap()、Q()、sMyfile()の Targetを取得し、Add引数によって特定位置に挿入
        If GetUbound(Q) >= 0 Then
            TargetQIndex = GetTargetIndex(Q)
            ' Grows Q and ThumbBitmap only when they are full; e.g. with intTotalKen = 5 and
            ' Q(0..4), both become 0..5 so index 5 exists.
            If k2 - 1 >= GetUbound(Q) Then
                'Q(), ThumbBitmap()再Resize=+1
                ReDim Preserve ThumbBitmap(GetUbound(ThumbBitmap) + 1)
                ReDim Preserve Q(GetUbound(Q) + 1)
            End If
        End If
        If GetUbound(ThumbFileName) >= 0 Then
            If k2 - 1 >= GetUbound(ThumbFileName) Then
                'ThumbFileName()再Resize=+1
                ReDim Preserve ThumbFileName(GetUbound(ThumbFileName) + 1)
            End If
        End If
        ' Both counters go up before use, so the new name lands at strMyFile(intFileKen), which is
        ' 1-based.
        intFileKen += 1
        intTotalKen += 1

        'strMyfileのResize//
        If intFileKen > GetUbound(strMyFile) Then
            ReDim Preserve strMyFile(intFileKen)
        End If
        TargetstrMyfileKen = intFileKen
        TargetDIndex = k2
        ' When Q was empty it was not grown above, so no Q entry or file name slot is written for
        ' the new file.
        If GetUbound(Q) >= TargetDIndex Then
            Q(TargetDIndex) = TargetQIndex
            ThumbFileName(Q(TargetDIndex)) = strFileName
        End If
        '本体の追加
        strMyFile(TargetstrMyfileKen) = strFileName
        'PicNumStorageの再設定
        ReDim Preserve PicNumStorage(intFileKen)
        'PicPanel描画
        OneThumbNailRefresh(TargetDIndex, TargetstrMyfileKen)
        ArrangePanel(0)
        'フォーカスをセットする
        'TV1でのポジションが省かれる
        PicNumStorage(1) = TargetstrMyfileKen - 1
        FlagThumbnailSelected = True
        Call ThumbnailPicEnsureVisibleEx(PicNumStorage(1) + intFolderKen)
    End Sub
    ''' <summary>
    ''' Scrolls VScroll1 so the tile at Index (0-based over folders and files) comes into view, or
    ''' just repaints when no scroll is needed or the bar is hidden. Out-of-range indexes are
    ''' ignored.
    ''' </summary>
    Public Sub ThumbnailPicEnsureVisibleEx(ByVal Index As Integer)
        'PicPanel.Refreshはここからしか呼ばれない
        If Index < 0 Or Index > intTotalKen - 1 Then Exit Sub
        Dim tmpTileHCount As Integer '描画可能WindowHeight上の行数
        Dim tmpSelectedIndexRadio As Integer '選択されているアイテムのthumbnailDのあるピクチャーボックス上の縦位置
        'Indexは画像の数を表す?strMyFile(index)の 1 origin
        tmpTileHCount = CInt(Int(CSng(PicPanel.Height / totalBT)))
        '（一番うえの行番号-1）を算出
        tmpSelectedIndexRadio = CType(Index \ m_colConst, Integer)
        'VScroll1
        With VScroll1
            If .Visible Then
                ' m_PicRow is treated as the first visible row; e.g. with m_PicRow = 1 and 3
                ' visible rows, row 5 is past row 3 and needs scrolling.
                If tmpSelectedIndexRadio > m_PicRow + tmpTileHCount - 1 Then
                    '一番下に持っていくと決まった場合
                    If tmpSelectedIndexRadio * totalBT < .Maximum - .LargeChange + 1 Then
                        .Value = tmpSelectedIndexRadio * totalBT
                    Else
                        .Value = .Maximum - .LargeChange + 1
                    End If
                ElseIf tmpSelectedIndexRadio <= m_PicRow - 1 Then
                    '一番上に持っていくと決まった場合
                    If tmpSelectedIndexRadio > tmpTileHCount - 1 Then
                        ' For a row above the view, the value is set so the row becomes the last
                        ' visible one; e.g. row 4 with 3 rows visible gives 2 × totalBT. Rows
                        ' within the first screen scroll to 0.
                        .Value = (tmpSelectedIndexRadio - tmpTileHCount + 1) * totalBT
                    Else
                        .Value = 0
                    End If
                Else
                    PicPanel.Refresh()
                End If
            Else
                PicPanel.Refresh()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copies JPEG and HEIC/HEIF files from the portable device folder m_Csh.WPDFolderID into the
    ''' temporary folder. tmpintFolderKen placeholder tiles are appended after the folder tiles
    ''' first, then the file bodies are transferred with a progress form. On success strMyFile holds
    ''' the names (1-based) and mstrPath points at the temporary folder. The function returns False
    ''' when there is no temporary folder, no device matches sPath, or the name list is empty.
    ''' </summary>
    Private Function GetWPDPicFile(ByVal sPath As String, ByRef tmpintFileKen As Integer, ByVal tmpintFolderKen As Integer) As Boolean
        'sPath:フォルダ選択で完全パスを所得後このプロシージャへ渡される場合と、
        'WPDプロシージャへ直接渡される場合がある 引数の渡され方には注意されたし
        Dim strTempFolderPath As String '一時保存所のパス
        Dim Mgr As PortableDeviceManager
        Dim nCnt As UInteger
        Dim WPDArray() As String 'Execペアレット（ポータブルを指す）の故人情報を収める一次元配列
        Dim WPDDeviceInfo() As WPDDevice '故人情報収納エリア
        Dim MyWPDDevice As WPDDevice = Nothing
        Dim iTarget As Integer = -1
        Dim objDevice As IPortableDeviceContent
        Dim i As Integer
        strTempFolderPath = GetTempWPDFolderPath()
        If strTempFolderPath = String.Empty Then Return False
        Mgr = New PortableDeviceManagerClass
        Mgr.RefreshDeviceList()
        nCnt = 0
        ' First call with no array only gets the device count; the second call fills an array of
        ' that size.
        Mgr.GetDevices(Nothing, nCnt)
        ' nCnt - 1 is computed as a signed value, so zero devices give empty arrays, the loop
        ' below does nothing and the function returns False.
        ReDim WPDArray(nCnt - 1)
        ReDim WPDDeviceInfo(nCnt - 1)
        Mgr.GetDevices(WPDArray, nCnt)
        For i = 0 To nCnt - 1
            WPDDeviceInfo(i) = New WPDDevice
            WPDDeviceInfo(i).DeviceID = WPDArray(i)
            ' The device is matched by its ID appearing anywhere inside sPath; the first match
            ' wins.
            If sPath.Contains(WPDArray(i)) Then
                iTarget = i
                Exit For
            End If
        Next
        If iTarget = -1 Then
            Return False
        End If

        '全体を表す画像の数、フォルダの数を数える
        Dim twpd1 As IPortableDeviceProperties
        Dim objProps As IPortableDeviceValues
        Dim resValues As IPortableDeviceValues
        Dim resName As String
        Dim key As _tagpropertykey
        Dim objEnumObjectIDs As IEnumPortableDeviceObjectIDs
        Dim ObjectID As String
        Dim outObjectID As String
        Dim outCountofObjectID As UInteger
        Dim nms As New ArrayList
        Dim objIDs As New ArrayList
        Dim ext As String
        Dim po As PortableDeviceObject
        Dim emBitmapInfo As New mDrawPicture.BITMAPINFO
        Dim newBmp As Integer '全体//
        Dim hBitmap As Integer
        Dim ppvOut As Integer
        Dim strFileName As String

        MyWPDDevice = WPDDeviceInfo(iTarget)

        objProps = CType(New PortableDeviceTypesLib.PortableDeviceValuesClass, IPortableDeviceValues)
        MyWPDDevice.DeviceClass = New PortableDeviceApiLib.PortableDevice
        MyWPDDevice.DeviceClass.Open(MyWPDDevice.DeviceID, objProps)

        objDevice = Nothing
        MyWPDDevice.DeviceClass.Content(objDevice)
        twpd1 = Nothing
        objDevice.Properties(twpd1)

        resValues = Nothing
        twpd1.GetValues("DEVICE", Nothing, resValues)

        resName = String.Empty
        key = New _tagpropertykey
        ' The device name is read with a fixed property key; when the read fails with a
        ' COMException the name is set to "なし".
        key.fmtid = New Guid(&HEF6B490DI, CType(&H5CD8, Int16), _
        CType(&H437A, Int16), &HAF, &HFC, &HDA, _
        &H8B, &H60, &HEE, &H4A, &H3C)
        key.pid = 4
        Try
            resValues.GetStringValue(key, resName)
            MyWPDDevice.DeviceName = resName
        Catch e As COMException
            MyWPDDevice.DeviceName = "なし"
        End Try

        ' MyWPDDevice is re-read from the array, so the device opened above is the one used from
        ' here on.
        MyWPDDevice = WPDDeviceInfo(iTarget)

        po = Nothing

        objDevice = Nothing
        MyWPDDevice.DeviceClass.Content(objDevice)
        twpd1 = Nothing
        objDevice.Properties(twpd1)

        objEnumObjectIDs = Nothing

        objProps = Nothing
        ObjectID = m_Csh.WPDFolderID
        objDevice.EnumObjects(0, ObjectID, objProps, objEnumObjectIDs)

        'ファイル数とフォルダー数を数える
        outObjectID = String.Empty
        outCountofObjectID = 0
        nms = New ArrayList
        objIDs = New ArrayList
        tmpintFileKen = 0
        ' Index 0 of both lists is an empty placeholder, so file i sits at index i, matching the
        ' 1-based strMyFile built from nms at the end.
        nms.Add(String.Empty)
        objIDs.Add(String.Empty)
        Do
            ' Objects are fetched one at a time; a returned count of 0 means the enumeration is
            ' finished.
            objEnumObjectIDs.Next(1, outObjectID, outCountofObjectID)
            If outCountofObjectID > 0 Then
                po = WrapObject(twpd1, outObjectID)
                ' Objects that WrapObject cannot wrap are skipped; objects of kinds other than
                ' FILE fall through the Select and are ignored.
                If po Is Nothing Then Continue Do
                Select Case po.kind
                    Case PortableDeviceObject.ObjectKind.FILE
                        ext = GetKAKUTYOSI(po.Name)
                        '対象外の拡張子のものは弾く
                        If ext <> ".JPG" AndAlso ext <> ".JPEG" Then
                            If ext <> ".HEIC" AndAlso ext <> ".HEIF" Then
                                Continue Do
                            End If
                        End If
                        '一時保存所フォルダーの外を指す名前は弾く
                        If Not IsPathInFolder(strTempFolderPath, po.Name) Then
                            Continue Do
                        End If
                        'ArrayListに加える
                        tmpintFileKen += 1  'ファイル数
                        nms.Add(po.Name)
                        objIDs.Add(po.Id)
                End Select
            Else
                Exit Do
            End If
        Loop
        If GetUboundArrayList(nms) = -1 Then
            Return False
        End If
        'サムネイル処理
        emBitmapInfo = New mDrawPicture.BITMAPINFO

        newBmp = GdiHandles.HdcFromGraphics(Me.CreateGraphics)

        emBitmapInfo.Initialize()
        With emBitmapInfo
            .bmiHeader.biSize = CType(Marshal.SizeOf(.bmiHeader), Integer)
            .bmiHeader.biBitCount = 24      '24bit
            .bmiHeader.biHeight = MyH
            .bmiHeader.biWidth = MyW         '幅
            .bmiHeader.biPlanes = 1
            .bmiHeader.biCompression = BI_RGB
        End With

        ' File tiles start right after the folder tiles: file i (1-based) goes to slot
        ' tmpintFolderKen + i - 1.
        ReDim Preserve ThumbBitmap(tmpintFolderKen + tmpintFileKen)
        ReDim Preserve ThumbFileName(tmpintFolderKen + tmpintFileKen)
        '書き込み用一時ファイルの決定
        Dim TmpFolder As String
        TmpFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If TmpFolder.Substring(TmpFolder.Length - 1, 1) <> strPathSeparatorChar Then
            TmpFolder = TmpFolder & strPathSeparatorChar
        End If
        TmpFolder = TmpFolder & "Sky-eye" & strPathSeparatorChar
        Dim dumBmp As Bitmap = My.Resources.画像_小_2
        Dim imgFilePath As String = TmpFolder & "dummy.jpg"
        ' A small JPEG from resources is written under ApplicationData\Sky-eye\ so DrawFileIcon
        ' can take the generic icon for the JPEG type from a reachable file.
        dumBmp.Save(imgFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)
        dumBmp.Dispose()
        For i = 1 To GetUboundArrayList(nms)
            hBitmap = CreateDIBSection(newBmp, emBitmapInfo, DIB_RGB_COLORS, ppvOut, 0, 0)
            If hBitmap Then
                'シェル関数を使ってアイコンを取得
                'TmpFolderでアクセスできる場所のダミーファイルでないと取得できないことがわかった。
                Call DrawFileIcon(imgFilePath, hBitmap, newBmp)
                ThumbBitmap(tmpintFolderKen + i - 1) = hBitmap
                ThumbFileName(tmpintFolderKen + i - 1) = CType(nms(i), String)
            End If
        Next i
        ' Deleting the dummy file is best effort; a failure is ignored.
        Try
            My.Computer.FileSystem.DeleteFile(imgFilePath)
        Catch

        End Try
        intFileKen = tmpintFileKen
        intFolderKen = tmpintFolderKen
        intTotalKen = tmpintFolderKen + tmpintFileKen
        ' With folders present, Preserve keeps their sorted Q entries from FolderSearch; without
        ' them Q is rebuilt.
        If tmpintFolderKen Then
            ReDim Preserve Q(intTotalKen - 1)
        Else
            ReDim Q(intTotalKen - 1)
        End If
        ' File tiles map to their own slots; e.g. 2 folders and 3 files give Q(2..4) = 2, 3, 4.
        For i = tmpintFolderKen To intTotalKen - 1
            Q(i) = i
        Next
        ' The placeholder tiles are painted before the slow transfer begins.
        PicPanel.Refresh()
        emProgressBarFrom = ProgressBarFrom.MM_PicCopy
        frmProgressBar.Show(Me)
        frmProgressBar.Refresh()
        Dim res As IPortableDeviceResources
        Dim fileData As IStream = Nothing
        Dim fileDataSize As UInteger = Nothing
        Dim data As System.Runtime.InteropServices.ComTypes.IStream = Nothing
        Dim filestreammanager As System.IO.FileStream = Nothing
        Dim bufferSize As Integer
        Dim buffer() As Byte
        Dim ptrbyte As IntPtr
        Dim bytesRead As Integer
        objDevice = Nothing
        MyWPDDevice.DeviceClass.Content(objDevice)
        twpd1 = Nothing
        objDevice.Properties(twpd1)

        For i = 1 To GetUboundArrayList(nms)
            'ファイルごとに処理を行い、f.tmpに書き込み、画像箱に配置する
            Call WrapObject(twpd1, objIDs.Item(i))
            res = Nothing
            objDevice.Transfer(res)
            fileData = Nothing
            fileDataSize = CType(0, UInteger)
            ' Fixed key for the object's content stream, passed to GetStream with the object ID.
            key.fmtid = New Guid(&HE81E79BEI, CType(&H34F0, Int16), _
                                 CType(&H41BF, Int16), &HB5, &H3F, &HF1, &HA0, &H6A, &HE8, _
                                 &H78, &H42)
            key.pid = 0
            res.GetStream(objIDs.Item(i), key, 0, fileDataSize, fileData)
            data = fileData
            'filestreammanagerに供する一時ファイルを作成する
            strFileName = strTempFolderPath & nms.Item(i)
            filestreammanager = New IO.FileStream(strFileName, IO.FileMode.Create, IO.FileAccess.Write)

            ' Each read asks for up to 32767 bytes; the byte count comes back through the 4-byte
            ' block at ptrbyte and a count of 0 or less ends the copy.
            bufferSize = Short.MaxValue
            ReDim buffer(bufferSize)
            ptrbyte = Marshal.AllocCoTaskMem(Marshal.SizeOf(bufferSize))

            '一次保存所フォルダーへ転送

            Try
                Do
                    data.Read(buffer, bufferSize, ptrbyte)
                    bytesRead = Marshal.ReadInt32(ptrbyte)
                    If bytesRead <= 0 Then Exit Do
                    filestreammanager.Write(buffer, 0, bytesRead)
                Loop
                filestreammanager.Close()
                Marshal.ReleaseComObject(data)
                Marshal.ReleaseComObject(fileData)
            Catch

            End Try

            With frmProgressBar
                ' Percentage of files done; e.g. file 3 of 12 shows 25 and "3/12".
                .ProgressBar1.Value = CInt(CSng(i) / CSng(tmpintFileKen) * 100)
                .Label1.Text = i.ToString & "/" & tmpintFileKen.ToString
            End With
            Application.DoEvents()
        Next i
        frmProgressBar.Close()
        If tmpintFileKen >= 1 Then
            ' strMyFile takes the names with the empty entry at index 0, and mstrPath is set so
            ' later drawing finds the copies in the temporary folder.
            Call ArrayListToArray(strMyFile, nms)
            mstrPath = strTempFolderPath
        End If
        Return True
    End Function
    ''' <summary>
    ''' True only when folderPath joined directly with fileName resolves to a path strictly inside
    ''' folderPath. For example, with folder C:\t\, "a.jpg" passes while "..\a.jpg" (resolving to
    ''' C:\a.jpg) fails. An empty folderPath means the current directory, and an empty fileName is
    ''' rejected.
    ''' </summary>
    Private Function IsPathInFolder(ByVal folderPath As String, ByVal fileName As String) As Boolean
        If String.IsNullOrEmpty(fileName) Then Return False
        Dim basePath As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(folderPath), ".", folderPath))
        If Not basePath.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then
            basePath &= IO.Path.DirectorySeparatorChar
        End If
        Dim targetPath As String = IO.Path.GetFullPath(folderPath & fileName)
        ' The length check rejects a name that resolves to the folder itself; the prefix check
        ' ignores case.
        Return targetPath.Length > basePath.Length AndAlso _
            targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Replaces tmpArray with the list's contents typed as Integer, or with Nothing when the list
    ''' is Nothing or empty; ToArray throws when an element is not an Integer.
    ''' </summary>
    Private Sub ArrayListToArray(ByRef tmpArray() As Integer, ByVal tmpArrayList As ArrayList)
        tmpArray = Nothing
        If tmpArrayList Is Nothing = False AndAlso tmpArrayList.Count > 0 Then
            tmpArray = CType(tmpArrayList.ToArray(GetType(Integer)), Integer())
        End If
    End Sub
    ''' <summary>
    ''' Same as the Integer overload for String lists; GetWPDPicFile uses it to turn the
    ''' placeholder-first name list into strMyFile.
    ''' </summary>
    Private Sub ArrayListToArray(ByRef tmpArray() As String, ByVal tmpArrayList As ArrayList)
        tmpArray = Nothing
        If tmpArrayList Is Nothing = False AndAlso tmpArrayList.Count > 0 Then
            tmpArray = CType(tmpArrayList.ToArray(GetType(String)), String())
        End If
    End Sub
#End Region
End Class
