' Partial main form of the image browser: menu items that mostly forward to toolbar buttons,
' folder-tree and favourites context actions, copying one image to the clipboard, owner-drawing of
' the folder tree, and the latitude/longitude unit choice. Folder edits work in two steps: a menu
' handler checks the tree selection and records the node, its path and its origin in shared
' fields, then clicks a second menu item that reads those fields and shows the message dialog.
' clickedNode is shared between the tree's mouse, menu and draw handlers to decide which node is
' painted highlighted. Three small control classes follow: a Button and a Panel that paint hatched
' backgrounds, and a tool strip renderer that frames one named button.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.CompilerServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '▼20231002
    Enum EnumFileFolderOverWrite
        MM_File
        MM_Folder
    End Enum

    '▼20231009
    Enum FolderEditFrom
        ''' <summary>
        ''' mnuFolderRename and mnuMakeNewFolder branch on FromThumbNail and FromTreeView1 only.
        ''' Every tree handler in this class passes FromTreeView1 to TreeViewRButtonDown.
        ''' </summary>
        FromThumbNail
        FromTreeView1
        FromTreeView2
        FromListThumbNail
    End Enum

    Private Enum DisplayTool
        MM_Google_Earth
        MM_Google_Map
        MM_DenshiMap
        MM_None
    End Enum

    '▼20241110

    '▼20250120

    '▲20250120

    'お気に入り登録　From


    Private Sub GPXデータの表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GPXデータの表示ToolStripMenuItem.Click
        ' DoEvents processes pending window messages, such as the closing menu's repaint, before
        ' the toolbar button's Click handler runs. The same pattern is used by the other
        ' forwarding menu items.
        System.Windows.Forms.Application.DoEvents()

        GPXデータの表示ToolStripButton1.PerformClick()
    End Sub

    Private Sub 全選択ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 全選択ToolStripMenuItem.Click
        サムネイル全選択ToolStripButton1.PerformClick()
    End Sub

    Private Sub 全解除ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 全解除ToolStripMenuItem.Click
        サムネイル全解除ToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' Only forwards to the toolbar button, so the search logic exists in one place.
    ''' </summary>
    Private Sub GPS情報検索ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GPS情報検索ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        GPS情報検索ToolStripButton1.PerformClick()
    End Sub

    Private Sub 拡大ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 拡大ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        拡大ToolStripButton1.PerformClick()
    End Sub

    Private Sub 縮小ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 縮小ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        縮小ToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' Copies the single selected thumbnail's image to the clipboard. DrawPic fills hPicBitmap,
    ''' PicWidth and PicHeight. The GDI bitmap is then blitted through a memory DC onto the HDC of a
    ''' same-sized GDI+ Bitmap. Nothing happens unless exactly one item is selected.
    ''' </summary>
    Private Sub クリップボードにコピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles クリップボードにコピーToolStripMenuItem.Click
        Dim strFileName As String
        Dim BackhWnd As Integer
        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim hPicBitmap As Integer
        Dim NewHDC As Integer
        Dim hOldObject As Integer
        Dim retDC As Integer
        Dim retV As Integer
        Dim TmpImage As Bitmap

        If SelectedTotalNum = 1 Then
            System.Windows.Forms.Application.DoEvents()
            ' strMyFile is indexed one above the value in PicNumStorage(1). The Exif refresh in
            ' mnuDMS_Click and mnuD_Click uses the same mapping.
            strFileName = mDrawPicture.mstrPath & strMyFile(PicNumStorage(1) + 1)
            '元になるビットマップの新しいビットマップハンドルを取得
            retDC = 0
            Dim g As Graphics = Nothing

            Try
                Me.Cursor = Cursors.WaitCursor

                ' A nonzero return is treated as failure: the cursor is reset and the method
                ' leaves before any Bitmap or DC is created.
                retV = DrawPic(strFileName, hPicBitmap, 0, 0, False, PicWidth, PicHeight, BackhWnd, True)
                If retV <> 0 Then
                    Me.Cursor = Cursors.Default

                    System.Windows.Forms.MessageBox.Show("画像を作成できませんでした。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Exit Sub

                End If

                TmpImage = New Bitmap(PicWidth, PicHeight)
                g = Graphics.FromImage(TmpImage)
                ' While this HDC is held, GDI+ drawing on TmpImage through g is not usable. That
                ' is why the HDC is released before the bitmap goes to the clipboard.
                retDC = GdiHandles.HdcFromGraphics(g)  'デバイスコンテクスト取得
                'メモリデバイスコンテキストに取得したDCを選択

                'retに取得したDCを使用
                NewHDC = CreateCompatibleDC(retDC)


                ' This puts the handle returned by DrawPic into the memory DC. hOldObject keeps the
                ' object that was selected before, so it can be put back before DeleteDC, because
                ' GDI expects a DC to hold its original object when it is deleted.
                hOldObject = SelectObject(NewHDC, hPicBitmap)

                ' SRCCOPY copies the source pixels unchanged onto the bitmap's device context.
                Call BitBlt(retDC, 0, 0, PicWidth, PicHeight, NewHDC, 0, 0, SRCCOPY)
                ' The memory DC gets its original object back before DeleteDC, as described above.
                SelectObject(NewHDC, hOldObject)
                DeleteDC(NewHDC)
                GdiHandles.ReleaseHdcOf(g, retDC)
                ' Zeroing retDC after release stops the Catch block from releasing the same HDC a
                ' second time if a later step throws.
                retDC = 0
                g.Dispose()
                g = Nothing

                My.Computer.Clipboard.Clear()
                ' Mono's clipboard keeps the image itself rather than a copy, so it gets its own.
                My.Computer.Clipboard.SetImage(CType(TmpImage.Clone(), Image))
                TmpImage.Dispose()

                Me.Cursor = Cursors.Default

            Catch ex As Exception
                ' Releases the HDC only when one was obtained and not yet released. retDC is
                ' nonzero only between HdcFromGraphics and its release.
                If g IsNot Nothing Then
                    If retDC <> 0 Then
                        GdiHandles.ReleaseHdcOf(g, retDC)
                    End If
                End If
                Me.Cursor = Cursors.Default

                System.Windows.Forms.MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Try

        End If

    End Sub

    Private Sub 名前の変更ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles 名前の変更ToolStripMenuItem1.Click
        System.Windows.Forms.Application.DoEvents()

        ' Renaming is forwarded only when exactly one thumbnail is selected and intFileKen,
        ' checked for zero here, is not zero.
        If SelectedTotalNum <> 1 Then Exit Sub

        If intFileKen = 0 Then Exit Sub

        名前の変更ToolStripMenuItem.PerformClick()

    End Sub

    ''' <summary>
    ''' Enables paste through the shared enable logic first, then forces it off when the selected
    ''' tree node's path is one that mWPD.IsWPD accepts.
    ''' </summary>
    Private Sub mnuThumbNailPaste_Opening(sender As Object, e As CancelEventArgs) Handles mnuThumbNailPaste.Opening
        MenuItemEnabledChange(mnuPaste)

        If mWPD.IsWPD(DirectCast(Tv1.SelectedNode.Tag, CShItem).Path) Then
            mnuPaste.Enabled = False
        End If

    End Sub

    Private Sub サムネイル欄表示更新ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles サムネイル欄表示更新ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        btnRefresh.PerformClick()

    End Sub


    ''' <summary>
    ''' IsValidFolder checks the tree selection first. TreeViewRButtonDown then stores the node,
    ''' origin and path that the favourite registration handler runs on via PerformClick.
    ''' </summary>
    Private Sub お気に入りフォルダに登録WToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles お気に入りフォルダに登録WToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        'SelectNodeを取得
        If IsValidFolder(Tv1) = True Then

            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
            mnuRegFavorite.PerformClick()

        End If

    End Sub


    ''' <summary>
    ''' Returns True only when the tree has a selection, its PIDL resolves to a non-empty path, and
    ''' that path exists as a directory. A trailing separator is stripped, except on a drive root.
    ''' Example: "C:\Photos\" becomes "C:\Photos"; "C:\" becomes "C:", then ends with ":" and goes
    ''' back to "C:\".
    ''' </summary>
    Private Function IsValidFolder(tv As TV) As Boolean

        Dim tmpCShItem As CShItem
        Dim tmpPath As String

        If tv.SelectedNode Is Nothing Then
            IsValidFolder = False
            Exit Function
        End If

        tmpCShItem = DirectCast(tv.SelectedNode.Tag, CShItem)
        tmpPath = mDrawPicture.GetPathFromPIDL(tmpCShItem.PIDL)
        If tmpPath = String.Empty Then
            IsValidFolder = False
            Exit Function
        End If

        Dim fldName As String = tmpPath

        ' Substring(Length - 1) is safe here because the empty path has already returned False
        ' above.
        If fldName.Substring(fldName.Length - 1, 1) <> strPathSeparatorChar Then
            fldName = fldName & strPathSeparatorChar
        End If

        If tmpPath <> String.Empty Then
            If tmpPath.Substring(tmpPath.Length - 1, 1) = strPathSeparatorChar Then
                tmpPath = tmpPath.Substring(0, tmpPath.Length - 1)
            End If

            If tmpPath.EndsWith(":") Then
                tmpPath = tmpPath & strPathSeparatorChar
            End If
        End If

        IsValidFolder = DirectoryExists(tmpPath, False)

    End Function

    ''' <summary>
    ''' Must run before the PerformClick of mnuFolderRename, mnuMakeNewFolder, mnuFolderDelete or
    ''' mnuRegFavorite. Those handlers, or the dialog they open, work from FlagFolderEditFrom,
    ''' m_strNodePath and RightButtonClickedNode rather than from the live tree selection.
    ''' </summary>
    Private Sub TreeViewRButtonDown(tv As TV, tmpFlagFolderEditFrom As FolderEditFrom)

        RightButtonClickedNode = tv.SelectedNode

        FlagFolderEditFrom = tmpFlagFolderEditFrom

        m_strNodePath = GetPathFromPIDL(DirectCast(tv.SelectedNode.Tag, CShItem).PIDL)

    End Sub


    ''' <summary>
    ''' Opens the favourites edit panel for the selected entry. Does nothing while the favourites
    ''' list is hidden or empty.
    ''' </summary>
    Private Sub 登録フォルダの表示移動削除ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 登録フォルダの表示移動削除ToolStripMenuItem.Click
        Dim tmpListItem As ListViewItem

        If m_FlagFavoriteOnOff = False Then Exit Sub

        If ListFavorite.Items.Count = 0 Then
            Exit Sub
        End If

        System.Windows.Forms.Application.DoEvents()

        'お気に入りフォルダのクリックの意味フラグON
        FlagFavoriteRightButton = True

        ' Selects the first entry when nothing is selected, so SelectedItems(0) on the following
        ' lines always has an item.
        If ListFavorite.SelectedItems.Count = 0 Then
            ListFavorite.Items(0).Selected = True
        End If

        tmpListItem = ListFavorite.Items(0)

        tmpListItem = ListFavorite.Items(ListFavorite.SelectedItems(0).Index)

        '変数に選択インデックスを記録
        If Not tmpListItem Is Nothing Then
            ' FavoriteIndex and ListFavoriteText record the chosen entry in shared fields, next to
            ' FlagFavoriteRightButton and RegFavoriteFromWhere.
            FavoriteIndex = tmpListItem.Index
            ListFavoriteText = tmpListItem.Text
        Else
            FavoriteIndex = -1
            ListFavoriteText = String.Empty
        End If

        'From TreeView 1 or Thumbnail
        RegFavoriteFromWhere = FolderEditFrom.FromTreeView1

        ' The context menu is attached before ShowFavoriteFolderEdit is called.
        ListFavorite.ContextMenuStrip = mnuFavoriteList

        ShowFavoriteFolderEdit(ListFavorite, PanelMessage3, lblMessage3,
                       m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView1)

    End Sub

    Private Sub フォルダの名前変更ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles フォルダの名前変更ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        'SelectNodeを取得
        If IsValidFolder(Tv1) = True Then
            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
            mnuFolderRename.PerformClick()
        End If

    End Sub

    Private Sub フォルダの削除ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles フォルダの削除ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        'SelectNodeを取得
        If IsValidFolder(Tv1) = True Then

            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
            mnuFolderDelete.PerformClick()

        End If


    End Sub

    Private Sub 新規フォルダの作成ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 新規フォルダの作成ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()

        If IsValidFolder(Tv1) = True Then

            TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
            mnuMakeNewFolder.PerformClick()

        End If


    End Sub

    ''' <summary>
    ''' Picks the dialog mode from where the rename started. cPublicVar.m_FlagMessagefrm is the only
    ''' value set here before the modal frmMessage is shown. If FlagFolderEditFrom is neither of the
    ''' two handled origins, the flag keeps its earlier value.
    ''' </summary>
    Private Sub mnuFolderRename_Click(sender As Object, e As EventArgs) Handles mnuFolderRename.Click
        'フォルダ名称変更
        System.Windows.Forms.Application.DoEvents()

        If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then
            Dim strTmpPathy As String
            strTmpPathy = GetShellFolderRealPath(WorkIndex, True)

            cPublicVar.m_FlagMessagefrm = MessageFrom.mm_ThumbnailFolderRename
        ElseIf FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then
            Dim strTmpPathy As String
            strTmpPathy = m_strNodePath
            If strTmpPathy.Substring(strTmpPathy.Length - 1, 1) <> strPathSeparatorChar Then
                strTmpPathy = strTmpPathy & strPathSeparatorChar
            End If

            cPublicVar.m_FlagMessagefrm = MessageFrom.mm_TV1FolderReName
        End If

        Sky_eye.frmMessage.ShowDialog()

        ' Clearing clickedNode and refreshing after the dialog closes removes the context-menu
        ' highlight that TVCustomDraw1 draws on that node.
        clickedNode = Nothing

        Tv1.Refresh()

    End Sub

    ''' <summary>
    ''' Same flow as mnuFolderRename: set the dialog mode from FlagFolderEditFrom, show frmMessage
    ''' modally, then clear the highlight.
    ''' </summary>
    Private Sub mnuMakeNewFolder_Click(sender As Object, e As EventArgs) Handles mnuMakeNewFolder.Click
        System.Windows.Forms.Application.DoEvents()
        '新規フォルダの作成

        If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then

            cPublicVar.m_FlagMessagefrm = MessageFrom.mm_TV1MakeNewFolder

        ElseIf FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then

            cPublicVar.m_FlagMessagefrm = MessageFrom.mm_ThumbnailMakeNewFolder

        End If

        Sky_eye.frmMessage.ShowDialog()

        clickedNode = Nothing

        Tv1.Refresh()

    End Sub

    ''' <summary>
    ''' Copy and rename are enabled only when the current folder exists, no folder label is selected
    ''' in the thumbnail pane, and exactly one thumbnail is selected. Every other case disables
    ''' both.
    ''' </summary>
    Private Sub mnuThumbnail_DropDownOpening(sender As Object, e As EventArgs) Handles mnuThumbnail.DropDownOpening

        'メニュー選択がサムネイル内の時

        If My.Computer.FileSystem.DirectoryExists(mstrPath) = False Then
            クリップボードにコピーToolStripMenuItem.Enabled = False

            名前の変更ToolStripMenuItem1.Enabled = False
        Else
            If FlagFolderLabelNameSelected = False Then
                If SelectedTotalNum = 1 Then
                    クリップボードにコピーToolStripMenuItem.Enabled = True

                    名前の変更ToolStripMenuItem1.Enabled = True
                Else
                    クリップボードにコピーToolStripMenuItem.Enabled = False

                    名前の変更ToolStripMenuItem1.Enabled = False
                End If
            Else
                クリップボードにコピーToolStripMenuItem.Enabled = False
                名前の変更ToolStripMenuItem1.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves the tree selection to the parent folder, then selects and scrolls to the folder just
    ''' left among the thumbnails.
    ''' </summary>
    Private Sub 一つ上の階層へToolStripButton1_Click(sender As Object, e As EventArgs) Handles 一つ上の階層へToolStripButton1.Click
        Dim tmpName As String
        Dim strWork As String

        If IsFormShown("ImageView") Then
            ImageView.Close()
        End If

        一つ上の階層へToolStripButton1.Enabled = False

        strWork = String.Empty
        ' Remembers the current folder's node text before the selection changes. After the move it
        ' is matched against thumbnail names to find the folder just left.
        strWork = Tv1.SelectedNode.Text
        If strWork.ToLower = DeskTopFolderName.ToLower Then
            Exit Sub
        End If

        ToolStrip1.Refresh()

        ' FlagDoUnDoFunction is False only while TV1DoSelect runs.
        FlagDoUnDoFunction = False

        tmpName = Tv1.SelectedNode.Parent.Name

        TV1DoSelect(tmpName, True, False)

        FlagDoUnDoFunction = True

        Dim intTempNo As Integer
        intTempNo = -1
        ' Only the first intFolderKen thumbnail slots are searched, and Q(i) maps a slot to its
        ' ThumbFileName index. If no name matches, intTempNo stays -1: FolderLabelNameIndex is
        ' then -1 and no scrolling happens.
        For i As Integer = 0 To intFolderKen - 1
            If strWork = ThumbFileName(Q(i)) Then
                intTempNo = i
                Exit For
            End If
        Next i

        FlagFolderLabelNameSelected = True
        FolderLabelNameIndex = intTempNo
        'フォルダ選択マウスDOWN
        FlagThumbNailMouseDown = True

        If intTempNo >= 0 Then
            ThumbnailPicEnsureVisibleEx(intTempNo)
        End If

        一つ上の階層へToolStripButton1.Enabled = True

    End Sub

    Private Sub フォルダの表示更新ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles フォルダの表示更新ToolStripMenuItem.Click
        フォルダツリー表示更新ToolStripButton1.PerformClick()

    End Sub

    ''' <summary>
    ''' Sets the favourites toggle caption from m_FlagFavoriteOnOff. Rename, new folder and delete
    ''' are enabled only when mstrPath exists as a directory.
    ''' </summary>
    Private Sub mnuFolder_DropDownOpening(sender As Object, e As EventArgs) Handles mnuFolder.DropDownOpening
        If m_FlagFavoriteOnOff = True Then
            お気に入りフォルダ欄表示非表示FToolStripMenuItem.Text = "お気に入りフォルダ欄非表示"
        Else
            お気に入りフォルダ欄表示非表示FToolStripMenuItem.Text = "お気に入りフォルダ欄表示"
        End If

        'メニュー選択がフォルダツリー内の時
        If My.Computer.FileSystem.DirectoryExists(mstrPath) = False Then

            フォルダの名前変更ToolStripMenuItem.Enabled = False

            新規フォルダの作成ToolStripMenuItem.Enabled = False

            フォルダの削除ToolStripMenuItem.Enabled = False
        Else
            フォルダの名前変更ToolStripMenuItem.Enabled = True

            新規フォルダの作成ToolStripMenuItem.Enabled = True

            フォルダの削除ToolStripMenuItem.Enabled = True
        End If

    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        frmAPIKey.ShowDialog()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Dim srcfn As String = "C:\Users\user\Pictures\西側ワイヤーメッシュ設置3\20211016_090446.jpg"
        Dim dstfn As String = "D:\Mapget Docuworks\test.jpg"

        'Bitmapオブジェクト作成
        Dim tgtImage As Bitmap = New Bitmap(srcfn)

        'ファイルに保存
        'JPEGとして保存
        tgtImage.Save(dstfn, System.Drawing.Imaging.ImageFormat.Jpeg)

        'リソースを解放する
        tgtImage.Dispose()

    End Sub

    Private Sub frmMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    End Sub

    Private Sub Tv1_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles Tv1.DrawNode
        TVCustomDraw1(sender, e)
    End Sub

    ''' <summary>
    ''' Toggles the picture-count display. The flag, the check box, its caption and Tv1.ShowPicNum
    ''' are kept in step, then the tree is refreshed so TVCustomDraw1 redraws the counts.
    ''' </summary>
    Private Sub CheckShowPicNum_Click(sender As Object, e As EventArgs) Handles CheckShowPicNum.Click
        On Error Resume Next

        PicPanel.Select()

        If m_FlagShowPicNumOnOff Then
            m_FlagShowPicNumOnOff = False
            CheckShowPicNum.Checked = False
            CheckShowPicNum.Text = "画像枚数を表示する"
            Tv1.ShowPicNum = m_FlagShowPicNumOnOff
        Else
            m_FlagShowPicNumOnOff = True
            CheckShowPicNum.Checked = True
            CheckShowPicNum.Text = "画像枚数を非表示にする"
            Tv1.ShowPicNum = m_FlagShowPicNumOnOff
        End If

        フォルダツリー表示更新ToolStripButton1.PerformClick()

    End Sub

    'WinXPの標準外観を使用
    Private Sub TVCustomDraw1(sender As Object, e As DrawTreeNodeEventArgs)
        ' Colour priority: while clickedNode is set, only that node is drawn grey-on-white. That
        ' holds even if another node is selected. Otherwise the hovered m_nodeHighlight is, and
        ' only with neither set does the selected node get those colours.
        Dim foreColor As Color = Tv1.ForeColor
        Dim backColor As Color = Tv1.BackColor
        Dim font As Font = Nothing
        Dim stn As String

        Try
            If clickedNode IsNot Nothing Then
                'フォーカスがある場合

                'ノードが選択されている時は、選択色で描画する
                If e.Node Is clickedNode Then
                    'ノードのForeColorとNodeFontが同時に設定されているときは、
                    '以下の3行は削除する
                    foreColor = Color.White
                    backColor = ToColor(RGBGrayColor)
                End If
            ElseIf m_nodeHighlight IsNot Nothing Then
                'マウスが乗っている場合
                If e.Node Is m_nodeHighlight Then
                    'ノードのForeColorとNodeFontが同時に設定されているときは、
                    '以下の3行は削除する
                    foreColor = Color.White
                    backColor = ToColor(RGBGrayColor)
                End If
            ElseIf e.Node.IsSelected Then
                'ノードが選択されている時は、選択色で描画する
                'ノードのForeColorとNodeFontが同時に設定されているときは、
                '以下の3行は削除する
                foreColor = Color.White
                backColor = ToColor(RGBGrayColor)
            End If

            Dim backBrush As New SolidBrush(backColor)
            e.Graphics.FillRectangle(backBrush, e.Node.Bounds)

            Dim foreBrush As New SolidBrush(foreColor)
            'NodeFontがnullの時は、TreeViewのFontを使用する
            font = e.Node.NodeFont
            If font Is Nothing Then
                ' NodeFont is Nothing for nodes without their own font, so the tree's font is
                ' used.
                font = DirectCast(sender, TreeView).Font
            End If
            e.Graphics.DrawString(e.Node.Text, font, foreBrush, e.Node.Bounds.Left, e.Node.Bounds.Top + 1)

            ' A count is drawn only when the display is on and the node carries a CShItem. A node
            ' whose Tag is not set leaves the method after its text is drawn. Example:
            ' PicNumInFolder 12 gives "(12)"; 0 or -1 give an empty string.
            If m_FlagShowPicNumOnOff Then
                Dim shItem As CShItem = DirectCast(e.Node.Tag, CShItem)
                If shItem Is Nothing Then
                    Exit Sub
                End If

                Dim PicNumInFolder As Integer

                PicNumInFolder = shItem.PicNumInFolder

                If PicNumInFolder = -1 Or PicNumInFolder = 0 Then
                    stn = String.Empty
                Else
                    stn = "(" & PicNumInFolder.ToString & ")"
                End If
            Else
                stn = String.Empty
            End If

            foreBrush = New SolidBrush(Color.Blue)

            ' The count is drawn in blue just past the right edge of the node's bounds, so it
            ' follows the name without widening the highlighted area.
            e.Graphics.DrawString(stn, font, foreBrush, e.Node.Bounds.Right, e.Node.Bounds.Top + 1)

            If e.Node.IsSelected Then

                ' The focus frame is drawn twice along the same five points: solid black first,
                ' then a dotted ControlLight pen over it. The result is a black-and-light dotted
                ' outline inside the node bounds.
                Dim foocusPen = New Pen(Color.Black)
                Dim rc As Rectangle = e.Node.Bounds
                '奨励パターン
                Dim pt As Point() = New Point() {
                    New Point(rc.Left, rc.Top),
                    New Point(rc.Right - 1, rc.Top),
                    New Point(rc.Right - 1, rc.Bottom - 1),
                    New Point(rc.Left, rc.Bottom - 1),
                    New Point(rc.Left, rc.Top)
                }
                e.Graphics.DrawLines(foocusPen, pt)

                foocusPen.Color = SystemColors.ControlLight
                foocusPen.DashStyle = Drawing2D.DashStyle.Dot
                e.Graphics.DrawLines(foocusPen, pt)
            End If
        Catch
        End Try
    End Sub
    Private Sub Tv1_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles Tv1.ItemDrag
    End Sub

    ''' <summary>
    ''' clickedNode is kept while the folder context menu is open, so its target stays highlighted.
    ''' Otherwise it is cleared on mouse up.
    ''' </summary>
    Private Sub Tv1_MouseUp(sender As Object, e As MouseEventArgs) Handles Tv1.MouseUp
        If mnuFolderEdit.Visible = False Then
            clickedNode = Nothing
        End If
    End Sub


    Private Sub mnuFolderEdit_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles mnuFolderEdit.Closed
        ' When the menu closes because an item was clicked, clickedNode is left set for that
        ' item's handler, which clears it itself. Any other close reason clears it and redraws the
        ' tree.
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            Exit Sub
        End If

        clickedNode = Nothing
        Tv1.DrawMode = TreeViewDrawMode.OwnerDrawText
        Tv1.Refresh()

    End Sub

    '20250126 add start
    Private Sub mnuSettingFileDelete_Click(sender As Object, e As EventArgs) Handles mnuSettingFileDelete.Click
        SettingFileDelete.ShowDialog()
    End Sub
    '20250126 add end

    Private Sub btnGoogleMap_Click(sender As Object, e As EventArgs)
        ' GoogleMap
        m_MapKind = EnumMapKind.MM_GoogleMap
    End Sub

    Private Sub mnuPale_Click(sender As Object, e As EventArgs)
        ' 淡色地図
        m_MapKind = EnumMapKind.MM_Pale
    End Sub

    ''' <summary>
    ''' Clears both check marks, then checks exactly one according to m_DegUnit. Called when the
    ''' Options menu opens.
    ''' </summary>
    Private Sub CheckDMS()
        mnuDMS.Checked = False
        mnuD.Checked = False

        If m_DegUnit = EnumDegUnit.MM_DMS Then
            mnuDMS.Checked = True
        Else
            mnuD.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Changes the coordinate unit and, when exactly one thumbnail is selected, rebuilds the Exif
    ''' list so the new unit shows at once.
    ''' </summary>
    Private Sub mnuDMS_Click(sender As Object, e As EventArgs) Handles mnuDMS.Click
        m_DegUnit = EnumDegUnit.MM_DMS
        If FlagThumbnailSelected Then
            If SelectedTotalNum = 1 Then
                ExifDataShow(mstrPath & strMyFile(PicNumStorage(1) + 1), strMyFile(PicNumStorage(1) + 1), ListView1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as mnuDMS_Click but selects decimal degrees.
    ''' </summary>
    Private Sub mnuD_Click(sender As Object, e As EventArgs) Handles mnuD.Click
        m_DegUnit = EnumDegUnit.MM_D
        If FlagThumbnailSelected Then
            If SelectedTotalNum = 1 Then
                ExifDataShow(mstrPath & strMyFile(PicNumStorage(1) + 1), strMyFile(PicNumStorage(1) + 1), ListView1)
            End If
        End If
    End Sub

    Private Sub DensiMapToolStripMenuItem17_Click(sender As Object, e As EventArgs) Handles DensiMapToolStripMenuItem17.Click
        System.Windows.Forms.Application.DoEvents()

        DensiMapToolStripButton1.PerformClick()

    End Sub

    Private Sub mnuOption_DropDownOpening(sender As Object, e As EventArgs) Handles mnuOption.DropDownOpening
        CheckDMS()
    End Sub

    Private Sub frmMain_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged

    End Sub
End Class

Public Class BackgroundDraw
    Inherits Button

    ''' <summary>
    ''' Changing either property invalidates the control, so the next paint uses the new pattern.
    ''' </summary>
    Private _HatchColor As Color = Color.Black
    ''' <summary>
    ''' コントロールの背景のパターン色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("表示")> _
    <Description("コントロールの背景のパターン色です。")> _
    <DefaultValue(GetType(Color), "Black")> _
    Public Property HatchColor() As Color
        Get
            Return Me._HatchColor
        End Get
        Set(ByVal value As Color)
            Me._HatchColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' No initialiser, so the field starts at HatchStyle's zero value, Horizontal, which matches
    ''' the DefaultValue attribute.
    ''' </summary>
    Private _HatchStyle As HatchStyle
    ''' <summary>
    ''' コントロールの背景のパターン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("表示")> _
    <Description("コントロールの背景のパターンです。")> _
    <DefaultValue(GetType(HatchStyle), "Horizontal")> _
    Public Property HatchStyle() As HatchStyle
        Get
            Return Me._HatchStyle
        End Get
        Set(ByVal value As HatchStyle)
            Me._HatchStyle = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The base background is painted only when BackColor is translucent (alpha below 255), so what
    ''' is behind shows through. The hatch, in HatchColor over BackColor, then fills the whole
    ''' client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
        If Me.BackColor.A < 255 Then
            MyBase.OnPaintBackground(pevent)
        End If
        Using b As New Drawing2D.HatchBrush(Me.HatchStyle, Me.HatchColor, Me.BackColor)
            pevent.Graphics.FillRectangle(b, Me.ClientRectangle)
        End Using
    End Sub
End Class

Public Class PanelEx
    Inherits Panel

    ''' <summary>
    ''' Same hatched-background behaviour as BackgroundDraw, applied to a Panel.
    ''' </summary>
    Private _HatchColor As Color = Color.Black
    ''' <summary>
    ''' コントロールの背景のパターン色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("表示")> _
    <Description("コントロールの背景のパターン色です。")> _
    <DefaultValue(GetType(Color), "Black")> _
    Public Property HatchColor() As Color
        Get
            Return Me._HatchColor
        End Get
        Set(ByVal value As Color)
            Me._HatchColor = value
            Me.Invalidate()
        End Set
    End Property

    Private _HatchStyle As HatchStyle
    ''' <summary>
    ''' コントロールの背景のパターン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("表示")> _
    <Description("コントロールの背景のパターンです。")> _
    <DefaultValue(GetType(HatchStyle), "Horizontal")> _
    Public Property HatchStyle() As HatchStyle
        Get
            Return Me._HatchStyle
        End Get
        Set(ByVal value As HatchStyle)
            Me._HatchStyle = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Paints the base background only for a translucent BackColor, then fills the client area with
    ''' the hatch pattern.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
        If Me.BackColor.A < 255 Then
            MyBase.OnPaintBackground(pevent)
        End If
        Using b As New Drawing2D.HatchBrush(Me.HatchStyle, Me.HatchColor, Me.BackColor)
            pevent.Graphics.FillRectangle(b, Me.ClientRectangle)
        End Using
    End Sub
End Class

''' <summary>
''' Adds a one-pixel frame to the item named "btnBreak" while it is not selected. Selected items
''' keep only the professional renderer's own background.
''' </summary>
Public Class ToolStripRectRenderer
    Inherits ToolStripProfessionalRenderer
    Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
        MyBase.OnRenderButtonBackground(e)
        '枠を描く

        If Not e.Item.Selected Then
            If e.Item.Name = "btnBreak" Then
                ' DrawRectangle covers Width + 1 by Height + 1 pixels, so both are reduced by one
                ' to stay inside the item. Example: a 23 × 22 item gets a frame from (0,0) to
                ' (22,21).
                Dim r As New Rectangle(Point.Empty, e.Item.Size)
                With r
                    .Width -= 1
                    .Height -= 1
                End With
                e.Graphics.DrawRectangle(SystemPens.ButtonShadow, r)
            End If
        End If

    End Sub
End Class
