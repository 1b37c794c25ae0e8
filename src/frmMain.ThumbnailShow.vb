' Fills the thumbnail panel for one folder and keeps a per-folder thumbnail cache on disk.
' ThumbNailShow resets the panel and UI state, pushes the folder onto a back/forward history of
' cloned PIDLs, and collects image files, or device files for a WPD path. It then opens or creates
' a catalog (.phm) file for the folder under the application data folder, and hands rendering to
' SetThumbNailhBitmap. CatalogTable.lst indexes those files as Shift-JIS text of alternating
' lines, an entry number then a folder path; the helpers read, append, renumber and rewrite it. At
' 5000 or more images a step-by-step mode builds only the visible rows, and scrolling, debounced
' by Timer1, rebuilds them.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports AxXlsxReport
Imports System.Drawing.Drawing2D
Imports System.IO
Imports ImageMagick
Imports System.Text
Imports WebVar = Sky_eye.cWebBrowserVar

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once thumbnails are built. It returns False when the folder holds nothing,
    ''' FolderSearch yields Nothing, SetThumbNailhBitmap fails, or an exception is caught. The
    ''' catalog state emFlagCatalogOpen, emFileHandle and emCatalogFilePath outlives the call: a
    ''' catalog still flagged open at the next call is treated as unfinished and deleted.
    ''' </summary>
    Private Function ThumbNailShow( _
            ByVal PathName As String, _
            ByVal pidlfqParent As IntPtr, ByVal pidlrelParent As IntPtr _
            ) As Boolean
        Dim FileName As String ' File Name
        Dim File() As String ' File Search 
        Dim i As Integer ' Counter
        Dim strPicPanelCatalogFolderPath As String = "" & vbNullChar
        Dim TotalNum As Integer ' Pic Num
        Dim intOldFolderKen As Integer
        Dim NowY As Integer
        Dim FlagWPD As Boolean
        Dim BoolSource As Boolean
        Dim BooCatalog As Boolean
        Dim WKI As Integer
        Dim w1_nowy As Integer
        Dim h1_nowy As Integer
        Dim flag_exist As Boolean
        Dim ArcQRow As Object
        Dim iThumbPicNum As Integer = 0 'カタログに記録されているサムネイル枚数

        Try
            ' For a portable device the tree node's own path replaces the PathName argument, so
            ' the rest of the method works from the tree selection.
            FlagWPD = mWPD.IsWPD(CType(Tv1.SelectedNode.Tag, CShItem).Path)
            If FlagWPD Then
                PathName = CType(Tv1.SelectedNode.Tag, CShItem).Path
            End If

            SetbtnBreakText(True)

            'リストボックス(ComboBox1)パス登録
            ComboBox.Items.Clear()
            ' The combo box is cleared first, so it only ever lists the current path.
            ComboBox.Items.Add(PathName) '/*ComboBox.Textに選択パス代入*/
            ComboBox.SelectedIndex = 0

            FlagDraw = True
            FlagPaint = True
            FlagGPSSearchingCompleted = False
            FlagGPSTempMarker = False
            ThumbGPS = Nothing
            一つ上の階層へToolStripButton1.Enabled = True
            ProgressBar1.Value = 0
            Dim GR As Graphics
            Dim DpX As Single
            GR = PicPanel.CreateGraphics()

            DeleteThumbBitmap()
            'サムネイル表示領域の初期化
            PicPanelClear()
            'クラス変数の初期化
            FlagThumbNailShowCompleted = False
            DpX = GR.DpiY / 72
            GR.Dispose()
            m_PicRow = 0
            Oldm_PicRow = 0
            FlagThumbnailSelected = False
            FlagFolderLabelNameSelected = False
            mDrawPicture.SelectedTotalNum = 0
            ListView1.Items.Clear()
            GoogleMapToolStripButton1.Enabled = False
            GoogleEarthToolStripButton1.Enabled = False
            GoogleEarth表示ToolStripMenuItem.Enabled = False
            GoogleMap表示ToolStripMenuItem.Enabled = False

            FileName = PathName

            '進む、戻る処理のための第1メモリ算出()
            '' 仮想フォルダーポイントの初期化
            If FlagDoUnDoFunction = False Then
                Dim TmpVirtualFolderPoint As Integer
                TmpVirtualFolderPoint = VirtualFolderPoint
                TmpVirtualFolderPoint = TmpVirtualFolderPoint + 1
                If TmpVirtualFolderPoint = 0 Then
                    戻るToolStripButton1.Enabled = False
                Else
                    戻るToolStripButton1.Enabled = True
                End If
                進むToolStripButton1.Enabled = False
                一つ上の階層へToolStripButton1.Enabled = True

                ' Frees every PIDL from the new slot to the end, including the slot about to be
                ' overwritten. Example: with entries 0..4 and VirtualFolderPoint 2, slots 3 and 4
                ' are freed and both arrays shrink to 0..3.
                For i = TmpVirtualFolderPoint To mDrawPicture.GetUbound(ThumbNailpidlFQ)
                    mDrawPicture.FreePIDL(ThumbNailpidlFQ(i))
                Next
                ReDim Preserve ThumbNailpidlFQ(TmpVirtualFolderPoint)
                ReDim Preserve ThumbNailFormerIndex(TmpVirtualFolderPoint)
                ' The parent PIDL is cloned so the history owns a copy. ThumbNailFormerIndex -1
                ' marks that no item is remembered for scrolling back to on undo.
                ThumbNailpidlFQ(TmpVirtualFolderPoint) = CShItem.PIDLClone(pidlfqParent)
                ThumbNailFormerIndex(TmpVirtualFolderPoint) = -1
                VirtualFolderPoint = TmpVirtualFolderPoint
            End If


            'カタログファイル変数の初期化
            PresentCatalogFilePath = Nothing

            ' 変数初期化
            TotalNum = intTotalKen
            intOldFolderKen = 0

            ' Index 0 of strMyFile stays unused; file names are stored from 1 upward because WKI
            ' is incremented before each store.
            mDrawPicture.strMyFile = New String(0) {}
            CollectionPIDLFree()
            BoolSource = True

            'カタログルートフォルダの存在するフォルダ作成
            Dim CatalogFileSystemPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
            ' Guarantees a trailing separator so the cache folder becomes <AppData>\Sky-eye\Thumb.
            If CatalogFileSystemPath.Substring(CatalogFileSystemPath.Length - 1, 1) <> strPathSeparatorChar Then
                CatalogFileSystemPath = CatalogFileSystemPath & strPathSeparatorChar
            End If
            CatalogFileSystemPath = CatalogFileSystemPath & "Sky-eye" & strPathSeparatorChar
            strPicPanelCatalogFolderPath = CatalogFileSystemPath & "Thumb"

            If FlagUseCatalog Then
                ' A catalog still open here was never closed by a finished run. Its handle is
                ' closed, the partial file deleted and its table entry removed. The key is the
                ' numeric file name through Val: 0000012.phm gives "12", matching the unpadded
                ' numbers AppendCatalogTable writes.
                If emFlagCatalogOpen Then
                    If emFileHandle<>0 then
                        mDrawPicture.WriteCloseCatalogFile(emFileHandle)
                    End If
                    If IO.File.Exists(emCatalogFilePath) = True Then
                        IO.File.Delete(emCatalogFilePath)
                        Dim strCatalogName As String = Val(Path.GetFileNameWithoutExtension(emCatalogFilePath)).ToString
                        '2020.07.10 Mod　START.
                        CatalogTableReWrite(strPicPanelCatalogFolderPath & strPathSeparatorChar & "CatalogTable.lst", False, vbNullChar, strCatalogName)
                        '2020.07.10 Mod　END.
                    End If
                    emFlagCatalogOpen = False
                    emFileHandle = 0
                End If

                mDrawPicture.CatalogFileUnMap()
            End If

            PresentCatalogFilePath = String.Empty

            ' 変数初期化
            TotalNum = intTotalKen
            WKI = 0 ' ファイルカウンタ初期化
            intOldFolderKen = 0 ' フォルダカウンタ初期化
            mDrawPicture.strMyFile = New String(0) {}
            CollectionPIDLFree()

            ' mstrPath is also the folder key in CatalogTable.lst, compared as an exact string.
            ' Forcing a trailing separator keeps "C:\a" and "C:\a\" from becoming two entries.
            If FileName <> String.Empty Then
                If FileName.Substring(FileName.Length - 1, 1) <> strPathSeparatorChar Then
                    FileName = FileName & strPathSeparatorChar
                End If
            End If
            mDrawPicture.mstrPath = FileName ' Directory 保存  

            intFileKen = 0

            btnBreak.Visible = False

            GoogleEnabledChange()
            '2023.08.02 MOD-S.
            If FlagShowFolder Then
                ' Folders, when shown, come first and occupy slots 0 to intOldFolderKen-1, ahead
                ' of the files. The Q, progress bar and bitmap ranges below all assume that
                ' layout.
                If FolderSearch(intOldFolderKen, pidlfqParent, pidlrelParent, BoolSource) = Nothing Then
                    Return False
                End If
            Else
                intOldFolderKen = 0
            End If
            ' 一覧表示のファイルを数える
            BooCatalog = FlagUseCatalog
            If mWPD.IsWPD(m_Csh.Path) Then
                mWPD.DeleteTempWPDFolder()
                GetWPDPicFile(m_Csh.Path, WKI, intOldFolderKen)
                cPublicVar.m_TreeViewRealNodePath = m_Csh.Path
                FlagUseCatalog=False
            Else
                ' Clearing FileName skips the file listing for a network host name drive, leaving
                ' WKI at 0.
                If IsNetworkHostNameDrive(PathName) Then FileName = String.Empty
                WKI = 0
                If FileName <> String.Empty Then
                    File = IO.Directory.GetFiles(FileName, "*", System.IO.SearchOption.TopDirectoryOnly)
                    ' Windows lists a folder by name; Mono gives the file system's order.
                    Array.Sort(File, StringComparer.OrdinalIgnoreCase)
                    If File Is Nothing = False Then
                        For i = 0 To File.Length - 1
                            ' ファイル拡張子で選別
                            Select Case Path.GetExtension(FileName + File(i)).ToUpper
                                Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", _
                                     ".HEIC", ".HEIF", ".WEBP"
                                    WKI = WKI + 1
                                    ' The array grows by one element per matching image, so names
                                    ' end up in slots 1..WKI in sorted order.
                                    ReDim Preserve mDrawPicture.strMyFile(WKI)
                                    mDrawPicture.strMyFile(WKI) = System.IO.Path.GetFileName(File(i))
                            End Select
                        Next
                    End If
                End If
            End If
            '2023.08.02 MOD-E.
            If WKI >= 5000 Then
                cPublicVar.m_FlagThumbNailShowStepByStep=True
            Else
                cPublicVar.m_FlagThumbNailShowStepByStep=False
            End If
            TotalNum = WKI + intOldFolderKen

            If TotalNum > 0 Then

                intFileKen = WKI '' File数をグローバル変数にコピー
                intFolderKen = intOldFolderKen
                '''' Folder数をグローバル変数にコピー
                intTotalKen = TotalNum
                btnBreak.Visible = True
                ' m_UDValue is the zoom step. At 0, Shrink is disabled. At StepUDValue*MaxStep,
                ' Enlarge is disabled. Strictly between the two, both are enabled. Any other value
                ' leaves the buttons as they were.
                If cPublicVar.m_UDValue = 0 Then
                    縮小ToolStripButton1.Enabled = False
                    拡大ToolStripButton1.Enabled = True
                    拡大ToolStripMenuItem.Enabled = True
                    縮小ToolStripMenuItem.Enabled = False
                End If
                If cPublicVar.m_UDValue > 0 And cPublicVar.m_UDValue < StepUDValue * MaxStep Then
                    縮小ToolStripButton1.Enabled = True
                    拡大ToolStripButton1.Enabled = True
                    拡大ToolStripMenuItem.Enabled = True
                    縮小ToolStripMenuItem.Enabled = True
                End If
                If cPublicVar.m_UDValue = StepUDValue * MaxStep Then
                    縮小ToolStripButton1.Enabled = True
                    拡大ToolStripButton1.Enabled = False
                    拡大ToolStripMenuItem.Enabled = False
                    縮小ToolStripMenuItem.Enabled = True
                End If
                GoogleEnabledChange() 'Google Map 位置情報のあるファイルを表示するため

            Else
                intTotalKen = 0
                intFileKen = 0 '' File数をグローバル変数にコピー
                intFolderKen = 0 '''' Folder数をグローバル変数にコピー
                btnBreak.Visible = False

                縮小ToolStripButton1.Enabled = False
                拡大ToolStripButton1.Enabled = False
                拡大ToolStripMenuItem.Enabled = False
                縮小ToolStripMenuItem.Enabled = False

                ' Empty folder: clears the counts, storage and drawing flags, and restores the
                ' catalog flag before returning False.
                StatusStrip1.Items(0).Text = "全画像数： 0"
                mDrawPicture.PicNumStorage = Nothing
                ThumbBitmap = Nothing
                ThumbFileName = Nothing
                FlagDraw = False
                FlagPaint = False
                FlagUseCatalog = BooCatalog
                Return False
            End If

            ' ステータスバーにファイル数を設定します
            StatusStrip1.Items(0).Text = "全画像数：" + Space(1) + intFileKen.ToString

            ' 256ビットマップイメージ用にそれぞれイメージ保存エリアを用意します

            If WKI <> 0 Then
                ' PicNumStorage gets slots 0..WKI to match the 1-based file list. The thumbnail
                ' arrays get one slot per folder and file, and Preserve keeps whatever the low
                ' slots already hold.
                ReDim mDrawPicture.PicNumStorage(WKI)
                ReDim Preserve ThumbBitmap(TotalNum - 1)
                ReDim Preserve ThumbFileName(TotalNum - 1)
            End If
            ' A nonzero folder count counts as True. With folders, Q keeps its existing folder
            ' entries and only the file slots get identity indices. Example: 3 folders and 10
            ' files give Q(3..12) = 3..12.
            If intOldFolderKen Then
                ReDim Preserve Q(TotalNum - 1)
            Else
                ReDim Q(TotalNum - 1)
            End If
            For i = intOldFolderKen To TotalNum - 1
                Q(i) = i
            Next

            ArrangePanel(0)

            ' In normal mode the bar spans every folder and file and starts at the folder count,
            ' since folders are already counted. Step-by-step mode leaves it untouched.
            If cPublicVar.m_FlagThumbNailShowStepByStep=False Then
                With ProgressBar1
                    .Minimum = 0
                    .Maximum = TotalNum
                    .Value = intOldFolderKen 'フォルダカウント
                    .Visible = BoolSource
                End With
            End If

            '-------------------------------------------------------------
            '
            '카타로그 폴더의 취득(사양 변경에 의해서 Cache folder에 보존하여, 카탈로그 처리를한다)
            '
            '-------------------------------------------------------------

            If FlagUseCatalog = True And WKI <> 0 Then

                ' The catalog folder is created on first use. The separator is appended afterward
                ' because every later catalog path is built by plain concatenation.
                If IO.Directory.Exists(strPicPanelCatalogFolderPath) = False Then
                    IO.Directory.CreateDirectory(strPicPanelCatalogFolderPath)
                End If

                Dim TmpCustCount As Integer = 0

                strPicPanelCatalogFolderPath = strPicPanelCatalogFolderPath & strPathSeparatorChar

                ' CatalogTableCheck returns the highest entry number, or 0 for a bad or unreadable
                ' table. A 0 wipes all catalogs and the table, so the check below finds no table
                ' and rebuilds from entry 1.
                If IO.File.Exists(strPicPanelCatalogFolderPath & "CatalogTable.lst") = True Then
                    TmpCustCount = CatalogTableCheck(strPicPanelCatalogFolderPath & "CatalogTable.lst")
                    If TmpCustCount <= 0 Then
                        DeleteAllCatalogFile(strPicPanelCatalogFolderPath)
                    End If
                End If
                emFlagCatalogOpen = False
                Dim CatImgWidth, CatImgHeight As Integer
                ' Cached thumbnails are only valid for the current thumbnail size MyW by MyH,
                ' which is stored with each catalog and compared on reuse.
                CatImgWidth = MyW
                CatImgHeight = MyH

                If IO.File.Exists(strPicPanelCatalogFolderPath & "CatalogTable.lst") = True Then
                    Dim FindCatalogFileNum As Integer
                    ' GetCatalogFileNum returns 0 when this folder has no entry yet. A new entry
                    ' number is then taken from the lowest free number. GetEntryNum returns 0 only
                    ' when reading fails, and then the highest number plus one is used.
                    FindCatalogFileNum = GetCatalogFileNum(strPicPanelCatalogFolderPath & "CatalogTable.lst", mDrawPicture.mstrPath)
                    If FindCatalogFileNum <= 0 Then
                        FindCatalogFileNum = GetEntryNum(strPicPanelCatalogFolderPath & "CatalogTable.lst")
                        If FindCatalogFileNum = 0 Then
                            '2020.07.10 Mod　START.
                            FindCatalogFileNum = TmpCustCount + 1
                            '2020.07.10 Mod　END.
                        End If
                        flag_exist = False
                        ' Catalog files are named by their entry number padded to seven digits;
                        ' entry 12 becomes 0000012.phm.
                        emCatalogFilePath = strPicPanelCatalogFolderPath & String.Format("{0:D7}", FindCatalogFileNum) & ".phm"
                        ' The folder is registered in the table before its catalog is opened for
                        ' writing. The finished-run check at the top of ThumbNailShow relies on
                        ' this to remove the entry if the run is cut short.
                        AppendCatalogTable(strPicPanelCatalogFolderPath & "CatalogTable.lst", mDrawPicture.mstrPath, FindCatalogFileNum)
                        emFlagCatalogOpen = mDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath, intFileKen, CatImgWidth, CatImgHeight, emFileHandle)
                    Else
                        ' カタログのサムネール情報を取り出す
                        emCatalogFilePath = strPicPanelCatalogFolderPath & String.Format("{0:D7}", FindCatalogFileNum) & ".phm"
                        ' A known catalog is reused only if its file exists, its count is within
                        ' MaxStep of WKI, its stored size equals the current size, and
                        ' ReadOpenCatalogFile returns nonzero. In that case flag_exist is True and
                        ' thumbnails come from the cache. Every other case rewrites the catalog
                        ' under the same number.
                        If IO.File.Exists(emCatalogFilePath) Then
                            mDrawPicture.GetCatalogThumbInfo(emCatalogFilePath, iThumbPicNum, w1_nowy, h1_nowy)
                            iThumbPicNum = WKI
                            If WKI <= (iThumbPicNum + MaxStep) And WKI >= (iThumbPicNum - MaxStep) Then ' 記録されている数と合致しているか？
                                If w1_nowy = CatImgWidth And h1_nowy = CatImgHeight Then ' 記録されているサイズは現在と同じか？
                                    If mDrawPicture.ReadOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath) <> 0 Then
                                        flag_exist = True
                                    Else
                                        flag_exist = False
                                        emFlagCatalogOpen = mDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath, intFileKen, CatImgWidth, CatImgHeight, emFileHandle)
                                    End If
                                Else
                                    flag_exist = False
                                    emCatalogFilePath = strPicPanelCatalogFolderPath & String.Format("{0:D7}", FindCatalogFileNum) & ".phm"
                                    emFlagCatalogOpen = mDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath, intFileKen, CatImgWidth, CatImgHeight, emFileHandle)
                                End If
                            Else
                                flag_exist = False
                                emCatalogFilePath = strPicPanelCatalogFolderPath & String.Format("{0:D7}", FindCatalogFileNum) & ".phm"
                                emFlagCatalogOpen = mDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath, intFileKen, CatImgWidth, CatImgHeight, emFileHandle)
                            End If
                        Else
                            flag_exist = False
                            emCatalogFilePath = strPicPanelCatalogFolderPath & String.Format("{0:D7}", FindCatalogFileNum) & ".phm"
                            emFlagCatalogOpen = mDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath, intFileKen, CatImgWidth, CatImgHeight, emFileHandle)
                        End If
                    End If
                Else
                    ' カタログ全消しにして再作成
                    DeleteAllCatalogFile(strPicPanelCatalogFolderPath)
                    flag_exist = False
                    emCatalogFilePath = strPicPanelCatalogFolderPath & String.Format("{0:D7}", TmpCustCount + 1) & ".phm"
                    OpenCatalogTable(strPicPanelCatalogFolderPath & "CatalogTable.lst", mDrawPicture.mstrPath)
                    emFlagCatalogOpen = mDrawPicture.WriteOpenCatalogFile(emCatalogFilePath, mDrawPicture.mstrPath, intFileKen, CatImgWidth, CatImgHeight, emFileHandle)
                End If
            Else
                ' Without a catalog, flag_exist False makes SetThumbNailhBitmap build every
                ' thumbnail from the files.
                flag_exist = False
                emFlagCatalogOpen = False
            End If

            ' After an undo, the item remembered for this history slot is reselected and scrolled
            ' into view. Example: index 25 with 4 columns lies on row 6, so the scrollbar goes to
            ' 6*totalBT+VBT, capped at its Maximum.
            If FlagUnDo Then
                Dim iArcQ As Integer
                iArcQ = ThumbNailFormerIndex(VirtualFolderPoint)
                If iArcQ <> -1 Then
                    FolderLabelNameIndex = ArcQ(iArcQ)
                    ''' フォルダラベル名が選択されていることを示すフラグ
                    FlagFolderLabelNameSelected = True
                    With VScroll1
                        If .Visible Then
                            ArcQRow = ArcQ(iArcQ) \ m_colConst
                            If ArcQRow * totalBT + VBT <= .Maximum Then
                                .Value = ArcQRow * totalBT + VBT
                            Else
                                .Value = .Maximum
                            End If
                        End If
                    End With
                End If
            End If

            NowY = m_colConst * RetThumbNailVisibleRow


            'サムネイル再移動
            If intOldFolderKen >= 1 Then

                Using GRs As Graphics = PicPanel.CreateGraphics()
                    ThumbNailRefreshFromOffScreen(GRs)
                End Using

            End If

            ' 写真一枚一枚にファイル名を設定します。
            SetThumbFileName()

            '通常画像とmwvムービー画像の取得

            If FlagWPD=False Then

                ' Step-by-step mode builds only intThumbKen items starting at the first file slot.
                ' Otherwise every file slot from intOldFolderKen to intOldFolderKen+intFileKen-1
                ' is built.
                If cPublicVar.m_FlagThumbNailShowStepByStep Then
                    If SetThumbNailhBitmap(intOldFolderKen, intOldFolderKen + intThumbKen - 1, True, flag_exist, FlagWPD, True) Then
                    Else
                        Return False
                    End If
                Else
                    If SetThumbNailhBitmap(intOldFolderKen, intOldFolderKen + intFileKen - 1, True, flag_exist, FlagWPD, True) Then
                    Else
                        Return False
                    End If
                End If
            Else
                If SetThumbNailhBitmap(intOldFolderKen, intOldFolderKen + intFileKen - 1, True, flag_exist, FlagWPD, True) Then
                Else
                    FlagUseCatalog = BooCatalog
                    Return False
                End If
            End If

            ' Closing the written catalog and resetting emFlagCatalogOpen marks it as complete.
            ' The next call's start-up check then keeps it instead of deleting it.
            mDrawPicture.CatalogFileUnMap()
            If emFlagCatalogOpen Then
                mDrawPicture.WriteCloseCatalogFile(emFileHandle)
                emFlagCatalogOpen = False
                emFileHandle = 0
            End If
            ' 次回の処理のため、後始末

            If ProgressBar1 IsNot Nothing Then
                ProgressBar1.Value = 0 ' Progress Bar 初期化
            End If
            If btnBreak IsNot Nothing Then
                btnBreak.Visible = False   ' Stopボタン消す
            End If

            'サムネイルのスクロール処理
            FlagThumbNailShowCompleted = True

            FlagDraw = False
            FlagPaint = False
            FlagUseCatalog = BooCatalog

            Return True
        Catch ex As Exception
            ' Mirrors the normal cleanup, so a failed run leaves no mapped or open catalog. The
            ' completion flag is also set so the rest of the form treats the panel as idle.
            mDrawPicture.CatalogFileUnMap()
            If emFlagCatalogOpen Then
                mDrawPicture.WriteCloseCatalogFile(emFileHandle)
                emFlagCatalogOpen = False
                emFileHandle = 0
            End If
            btnBreak.Visible = False   ' Stopボタン消す

            ProgressBar1.Value = 0

            FlagThumbNailShowCompleted = True
            FlagDraw = False
            FlagPaint = False
            FlagUseCatalog = BooCatalog
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Removes one entry pair, a number line and the path line after it, from the catalog table.
    ''' With CP True the match is a path on an odd line, and no match leaves the file untouched.
    ''' With CP False the match is the key on an even line. Later pairs shift up two lines and the
    ''' file is rewritten two lines shorter.
    ''' </summary>
    Public Sub CatalogTableReWrite(ByVal tmFilePath As String, ByVal CP As Boolean, Optional ByVal strFolderPath As String = vbNullChar, Optional ByVal strKeyNum As String = vbNullChar)
        Dim cur_line() As String = Nothing
        Dim line_count As Integer
        Dim j As Integer
        Dim del_strFolderPath As Integer

        On Error GoTo SubErr
        ' Any read error jumps to SubErr, which closes the reader and leaves the table unchanged.
        Dim sr = New System.IO.StreamReader(tmFilePath, System.Text.Encoding.GetEncoding("shift_jis"))
        line_count = 0 : del_strFolderPath = 0
        Do Until sr.Peek() = -1
            ReDim Preserve cur_line(line_count)
            cur_line(line_count) = sr.ReadLine()
            If CP Then
                If (line_count Mod 2) = 1 Then
                    If cur_line(line_count) = strFolderPath Then
                        del_strFolderPath = line_count
                    End If
                End If
            Else
                If (line_count Mod 2) = 0 Then
                    If cur_line(line_count) = strKeyNum Then
                        del_strFolderPath = line_count
                    End If
                End If
            End If
            line_count = line_count + 1
        Loop
        sr.Close()
        On Error GoTo SubErr2
        line_count = line_count - 1
        If CP Then
            If del_strFolderPath = 0 Then
                Exit Sub
            Else
                ' The match is the path line, so the shift starts one line earlier, at its number
                ' line.
                For j = del_strFolderPath - 1 To line_count - 2 Step 2
                    cur_line(j) = cur_line(j + 2)
                    cur_line(j + 1) = cur_line(j + 3)
                Next
            End If
        Else
            For j = del_strFolderPath To line_count - 2 Step 2
                cur_line(j) = cur_line(j + 2)
                cur_line(j + 1) = cur_line(j + 3)
            Next
        End If
        On Error GoTo SubErr1
        Dim sw = New System.IO.StreamWriter(tmFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
        For j = 0 To line_count - 2
            sw.WriteLine(cur_line(j))
        Next
        sw.Close()
        Exit Sub

SubErr:
        sr.Close()
        Exit Sub
' A write failure closes the writer and then falls through to SubErr2, which ends the routine.
SubErr1:
        sw.Close()
SubErr2:
    End Sub
    '-----------------------------------------------------------------------------
    '	説明	:	Catalog情報ファイルの削除
    '
    '	Input	:	CatalogFolderPath (Catalogcache folderパス）
    '
    '   History :   2006.12.15
    '
    '-----------------------------------------------------------------------------
    Private Sub DeleteAllCatalogFile(ByVal CatalogFolderPath As String)

        ' Deletes every .phm file in CatalogFolderPath and then the table, through the shell with
        ' no prompts or error dialogs. CatalogFolderPath must end with a separator. pFrom is a
        ' double-null-terminated list, as SHFILEOPSTRUCT requires, so one wildcard pattern covers
        ' all the catalog files.
        Dim [structure] As mDrawPicture.SHFILEOPSTRUCT
        Dim fFlags As Integer

        '構造体の初期化
        [structure] = New mDrawPicture.SHFILEOPSTRUCT()

        'フォルダ変数の削除関数コマンドセット
        fFlags = FOF_SILENT Or FOF_NOCONFIRMATION Or FOF_NOERRORUI

        'カタログファィル削除
        [structure].hwnd = CType(Me.Handle.ToInt32, System.IntPtr)
        [structure].wFunc = FO_DELETE
        [structure].fFlags = CShort(fFlags)
        [structure].pFrom = CatalogFolderPath & "*.phm" & vbNullChar & vbNullChar
        mDrawPicture.SHFileOperation([structure])

        '全消し
        If IO.File.Exists(CatalogFolderPath & "CatalogTable.lst") = True Then
            [structure].pFrom = CatalogFolderPath & "CatalogTable.lst" & vbNullChar & vbNullChar
            mDrawPicture.SHFileOperation([structure])
        End If
    End Sub
    ''' <summary>
    ''' Fills the bitmap with light gray and draws the file's shell icon centered on it. Example:
    ''' MyW 120 and a 32-pixel icon give TargetX 44.
    ''' </summary>
    Private Sub DrawFileIcon(ByVal strFilePath As String, ByVal hBitmapDest As Integer, ByVal pHDC As Integer)
        Dim SFI As ShellDll.SHFILEINFO
        Dim hBrush As Integer
        Dim SavehBitmap As Integer
        Dim memDC As Integer
        Dim RECT As RECTEx
        Dim TargetX, TargetY As Integer

        SFI = New ShellDll.SHFILEINFO
        memDC = mDrawPicture.CreateCompatibleDC(pHDC)
        SavehBitmap = mDrawPicture.SelectObject(memDC, hBitmapDest)
        mDrawPicture.SetRect(RECT, 0, 0, MyW, MyH)
        hBrush = mDrawPicture.CreateSolidBrush(RGB(224, 224, 224))
        Dim SaveBrush As Integer = mDrawPicture.SelectObject(memDC, hBrush)
        mDrawPicture.FillRect(CType(memDC, IntPtr), RECT, hBrush)
        ' The brush is deselected before DeleteObject, and the original bitmap is reselected
        ' before DeleteDC, because GDI objects must not be deleted while selected. The caller's
        ' bitmap keeps the drawing.
        mDrawPicture.SelectObject(memDC, SaveBrush)
        mDrawPicture.DeleteObject(hBrush)

        ' アイコンのサイズを取得する。 
        Dim SizeX As Integer = mDrawPicture.GetSystemMetrics(SM_CXICON)
        Dim SizeY As Integer = mDrawPicture.GetSystemMetrics(SM_CYICON)
        TargetX = CInt((MyW - SizeX) / 2)
        TargetY = CInt((MyH - SizeY) / 2)
        ' SHGFI_ICON returns an icon handle owned by the caller, hence DestroyIcon after
        ' drawing.
        Dim iiRtn As Integer = ShellDll.SHGetFileInfo(strFilePath, 0, SFI, _
                                            System.Runtime.InteropServices.Marshal.SizeOf(SFI), _
                                            ShellDll.SHGFI.SHGFI_ICON) ' SHGFI_ICON
        ShellDll.DrawIcon(memDC, TargetX, TargetY, SFI.hIcon)
        ShellDll.DestroyIcon(SFI.hIcon)
        mDrawPicture.SelectObject(memDC, SavehBitmap)
        mDrawPicture.DeleteDC(memDC)
    End Sub

    ''' <summary>
    ''' Scans the number lines at even indexes and returns the highest entry number. It returns 0 if
    ''' any number is 0 or below (Val turns non-numeric text into 0), if the file is empty, or if
    ''' reading fails. Example: entries 1, 3, 2 give 3.
    ''' </summary>
    Private Function CatalogTableCheck(ByVal tmFilePath As String) As Integer
        Dim cur_line_Int32 As Integer
        Dim cur_line_str As String
        Dim max_EntryNum As Integer
        Dim i As Integer

        On Error GoTo SubErr3
        Dim sr = New System.IO.StreamReader(tmFilePath, System.Text.Encoding.GetEncoding("shift_jis"))
        Do Until sr.Peek() = -1
            cur_line_str = sr.ReadLine()
            If (i Mod 2) = 0 Then
                cur_line_Int32 = CInt(Val(cur_line_str))
                '記録値は0になることはない
                If cur_line_Int32 <= 0 Then
                    sr.Close()
                    Return (0)
                Else
                    If cur_line_Int32 > max_EntryNum Then
                        max_EntryNum = cur_line_Int32
                    End If
                End If
            End If
            i = i + 1
        Loop
        sr.Close()
        Return (max_EntryNum)
SubErr3:
        sr.Close()
        Return (0)
    End Function

    '-----------------------------------------------------------------------------
    '	説明	:	CatalogTable.lstの新規作成（Entry Num 1でCatalog情報を書き込む）
    '
    '	Input	:	Path Name
    '			:	CatalogFileName (Catalog Folder Name）
    '
    '   History :   2006.12.15
    '
    '-----------------------------------------------------------------------------
    Private Sub OpenCatalogTable(ByVal tmFilePath As String, ByVal CatalogFileName As String)
        ' Overwrites any existing table with a single pair: entry 1 and the folder path.
        Dim sw = New System.IO.StreamWriter(tmFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
        sw.WriteLine("1")
        sw.WriteLine(CatalogFileName)
        sw.Close()
    End Sub
    '-----------------------------------------------------------------------------
    '	説明	:	CatalogTable.lstにCatalog情報の追加
    '
    '	Input	:	Path Name
    '			:	CatalogFileName (Catalog Folder Name）
    '			:	EntryNum (Catalogファイルシリアル番号）
    '
    '   History :   2006.12.15
    '
    '-----------------------------------------------------------------------------
    Private Sub AppendCatalogTable(ByVal tmFilePath As String, ByVal CatalogFileName As String, ByVal EntryNum As Integer)
        ' Opens in append mode, so the new pair goes after the existing ones and a missing table
        ' is created.
        Dim sw = New System.IO.StreamWriter(tmFilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))
        sw.WriteLine(EntryNum.ToString)
        sw.WriteLine(CatalogFileName)
        sw.Close()
    End Sub

    '-----------------------------------------------------------------------------
    '	説明	:	CatalogTable.lstから新規Catalog情報の空Entry Numの取得（シェルソートにより値較正)
    '
    '	Input	:	Path Name
    '	Return	:	EntryNum (空のCatalogファイルシリアル番号：この番号で新規書き込みされる)
    '
    '   History :   2007.1.6
    '
    '-----------------------------------------------------------------------------
    Private Function GetEntryNum(ByVal tmFilePath As String) As Integer
        ' Returns the smallest entry number not yet in use. It reads the number lines, shell-sorts
        ' them with gaps 1, 4, 13 and so on, and takes the first gap in the sequence. Examples:
        ' 1,2,5 gives 3; 2,3 gives 1; an empty table gives 1. It returns 0 on a read error.
        Dim cur_line() As Integer = Nothing
        Dim j, span, i, tmps, t As Integer
        Dim EntryNum As String
        Dim line_count As Integer
        Dim line_countL As Integer


        ReDim cur_line(0)
        On Error GoTo SubErr
        Dim sr = New System.IO.StreamReader(tmFilePath, System.Text.Encoding.GetEncoding("shift_jis"))
        line_count = 0 : line_countL = 0
        Do Until sr.Peek() = -1
            EntryNum = sr.ReadLine()
            If (line_countL Mod 2) = 0 Then
                ReDim Preserve cur_line(line_count)
                cur_line(line_count) = CInt(Val(EntryNum))
                line_count = line_count + 1
            End If
            line_countL = line_countL + 1
        Loop
        sr.Close()
        If line_count = 0 Then
            GetEntryNum = 1
            Exit Function
        End If
        'sort process
        span = 1
        Do While span < line_count / 3
            span = 3 * span + 1
        Loop
        Do While span > 0
            For i = span To line_count - 1
                For j = i - span To 0 Step -span
                    If cur_line(j) > cur_line(j + span) Then
                        tmps = cur_line(j)
                        cur_line(j) = cur_line(j + span)
                        cur_line(j + span) = tmps
                    Else
                        Exit For
                    End If
                Next
            Next
            span = Int(span / 3)
        Loop

        ' A smallest number above 1 means 1 is free.
        If cur_line(0) > 1 Then
            GetEntryNum = 1
            Exit Function
        End If
        For i = 0 To line_count - 2
            If cur_line(i) + 1 < cur_line(i + 1) Then
                GetEntryNum = cur_line(i) + 1
                Exit Function
            End If
        Next
        ' No gap was found, so the number after the largest is used. Duplicates such as 1,1,2 give
        ' 3.
        GetEntryNum = cur_line(line_count - 1) + 1
        Exit Function
SubErr:
        sr.Close()
        GetEntryNum = 0
        Exit Function
    End Function
    '-----------------------------------------------------------------------------
    '	説明	:	CatalogTable.lstからフォルダ名に該当するCatalogファイル番号を取得
    '
    '	Input	:	Path Name
    '			:	Catalog Folder Name
    '	Return	:	CatalogFileNum (該当するCatalogファイルシリアル番号：０の場合は該当なし)
    '
    '   History :   2007.1.6
    '
    '-----------------------------------------------------------------------------
    Private Function GetCatalogFileNum(ByVal tmFilePath As String, ByVal CatalogFileName As String) As Integer
        ' flag starts at 1, so odd counts are number lines and even counts are path lines. Each
        ' number is held until its path line is read, and a path equal to CatalogFileName,
        ' compared exactly and case-sensitively, returns the held number. It returns 0 when no
        ' path matches or reading fails.
        Dim cur_line As String
        Dim flag, CatalogFileNum As Integer
        Dim EntryNum As String

        On Error GoTo SubErr
        Dim sr = New System.IO.StreamReader(tmFilePath, System.Text.Encoding.GetEncoding("shift_jis"))
        CatalogFileNum = 0 : flag = 1
        Do Until sr.Peek() = -1
            cur_line = sr.ReadLine()
            If (flag Mod 2) = 0 Then
                If (cur_line = CatalogFileName) Then
                    sr.Close()
                    Return (CatalogFileNum)
                End If
            End If

            If (flag Mod 2) = 1 Then
                EntryNum = CInt(Val(cur_line))
                CatalogFileNum = EntryNum
            End If
            flag = flag + 1
        Loop
        sr.Close()
        Return (0)
SubErr:
        sr.Close()
        Return (0)
    End Function

    '-----------------------------------------------------------------------------
    '	説明	:	VScrollした際にPicPanelの再描画をする（ｽﾃｯﾌﾟバイステップモードで発動）
    '
    '   History :   2007.7.8	
    '               2012.01.10	ROTWモード削除 
    '-----------------------------------------------------------------------------
    Private Sub PicPanelReDraw()

        ' Normal mode repaints the whole panel. Step-by-step mode rebuilds the thumbnails for the
        ' current scroll position instead. A value of 0, at the top or with the scrollbar hidden,
        ' is replaced by the panel height before PicPanelScroll computes the row.
        If cPublicVar.m_FlagThumbNailShowStepByStep=False then
            PicPanel.Refresh()
        Else

            '現在のVscrollのValueを取得し、Value値から表示するべきサムネイルを取得する
            If mDrawPicture.GetUbound(ThumbBitmap) <> -1 Then

                Dim VS1Value As Integer

                If VScroll1.Visible Then
                    VS1Value = VScroll1.Value
                End If
                If VS1Value = 0 Then
                    VS1Value = PicPanel.ClientRectangle.Height
                End If
                PicPanelScroll(VS1Value)

            End If
        End If
    End Sub

    '-----------------------------------------------------------------------------
    '	説明	:	サムネイル表示枚数の制限をする（ｽﾃｯﾌﾟバイステップモード対応）
    '
    '   History :   2007.5.16	
    '
    '-----------------------------------------------------------------------------
    Private Sub SetintThumbKen()
        ' Sets intThumbKen to the number of thumbnails that fit on screen. That is the visible
        ' rows, capped at the rows the whole list needs, times the column count, capped at the
        ' total. Example: 10 items in 4 columns need 3 rows; with 5 visible rows that gives 12,
        ' capped to 10.
        Dim TDStoarage As Integer
        Dim ScreenNum As Integer

        'サムネイルの表示枚数をカウントする
        TDStoarage = CInt((intTotalKen - 1) \ m_colConst) + 1

        If TDStoarage < 0 Then
            TDStoarage = 0
        End If

        '全てのサムネイルを表示するのに必要なVScrollbarの最大値を取得する
        ScreenNum = RetThumbNailVisibleRow()
        If ScreenNum >= TDStoarage Then
            ScreenNum = TDStoarage
        End If
        intThumbKen = ScreenNum * m_colConst

        If intThumbKen >= intTotalKen Then
            intThumbKen = intTotalKen
        End If

    End Sub

    ''' <summary>
    ''' Converts a scroll value to a row with floor(value/totalBT) and acts only when the row
    ''' differs from m_PicRow and FlagScroll is off. BooNext is always False here, so the rebuild
    ''' branch depends only on a nonempty path and step-by-step mode. Otherwise the panel is
    ''' repainted from the off-screen image with FlagPaint raised around the paint.
    ''' </summary>
    Private Sub PicPanelScroll(ByVal tmpValue As Integer)

        Dim M_Total_Row As Integer
        Dim BooNext As Boolean
        Dim RowDiff As Integer

        If FlagScroll = False Then
            BooNext = False
            M_Total_Row = CInt(System.Math.Floor(tmpValue / totalBT))
            If M_Total_Row <> m_PicRow Then
                m_PicRow = M_Total_Row
                ToolTip1.SetToolTip(PicPanel, "")
                If mDrawPicture.mstrPath <> String.Empty And BooNext = False And cPublicVar.m_FlagThumbNailShowStepByStep Then

                    SetintThumbKen()

                    Dim VisibleNum As Integer = m_colConst * RetThumbNailVisibleRow
                    Dim SpareNum As Integer
                    If intThumbKen < VisibleNum Then
                        SpareNum = VisibleNum - intThumbKen
                    Else
                        SpareNum = 0
                    End If

                    'サムネイル再描画
                    RowDiff = intTotalKen + SpareNum - m_PicRow * m_colConst - VisibleNum
                    If RowDiff >= 0 Then
                        RowDiff = 0
                    End If
                    SetThumbNailhBitmap(m_PicRow * m_colConst, intThumbKen - 1 + RowDiff + m_PicRow * m_colConst, False, True, BooNext, True)
                    Using GRs As Graphics = PicPanel.CreateGraphics()
                        ThumbNailRefreshFromOffScreen(GRs)
                    End Using
                Else
                    FlagPaint = True
                    Using GRs As Graphics = PicPanel.CreateGraphics()
                        ThumbNailRefreshFromOffScreen(GRs)
                    End Using
                    FlagPaint = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Timer1 acts as a one-shot delay: it handles the latest scroll position once and then stops
    ''' itself.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        PicPanelScroll(VScroll1.Value)

        Timer1.Enabled = False    ' タイマーの終了

    End Sub
    Private Sub VScroll1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScroll1.Scroll

    End Sub

    ''' <summary>
    ''' Normal mode scrolls at once. Step-by-step mode restarts a 100 ms countdown, since disabling
    ''' and re-enabling Timer1 resets it, so a burst of value changes triggers one rebuild.
    ''' </summary>
    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        If cPublicVar.m_FlagThumbNailShowStepByStep=False Then
            PicPanelScroll(VScroll1.Value)
        Else
            'ValueChangeの表示ステップ対応
            Timer1.Interval = 100
            Timer1.Enabled = False
            Timer1.Enabled = True
        End If
    End Sub

End Class
