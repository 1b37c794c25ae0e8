' Runs the main form's favorite-folders panel, plus the toolbar handlers that open the map and GPS
' thumbnail dialogs. Favorites live in parallel arrays held by mDrawPicture: a count, real paths,
' virtual paths and registered names. ListFavorite mirrors these arrays, so list index i and array
' index i must refer to the same entry. Entries are registered from a tree right-click
' (Tv1_MouseDown records the node and its path for RegisterToFavoriteFromTreeView) or from a list
' double-click (FavoriteItemDoubleClick calls RegisterToFavorite or ShowFavoriteFolderEdit).
' Selecting a list item moves the tree to that folder through ListFavoriteItemClick. The
' mouse-down, mouse-up, selection and timer handlers share the index fields FavoriteIndex,
' FavoriteSelectedIndex and OldFavoriteSelectedIndex, and FlagSplitter keeps programmatic show and
' hide changes from overwriting the stored panel height.
Imports System.Security
Imports System.IO



Imports System.Runtime.InteropServices.ComTypes
Imports System.Management

Imports Newtonsoft.Json

Partial Public Class frmMain
    Inherits Form

#Region "Form Event"

    ''' <summary>
    ''' Sets map mode, restores the previous map kind and clears the GPX flag before the selection
    ''' check, so these three fields stay changed even when the user answers No below.
    ''' </summary>
    Private Sub DensiMapToolStripButton1_Click(sender As Object, e As EventArgs) Handles DensiMapToolStripButton1.Click

        m_ShowKind = EnumShowKind.MM_Map

        'Googleマップの種類設定
        m_MapKind = m_OldDensiMapKind

        'フラグGoogleマップ表示（どこから地図表示か）
        m_FlagGPXSearchMode = False

        ' With no photos selected, the answer from frmExclamation is read from the shared
        ' ReturnDialog; No ends the handler before the track kind is set or the map opens.
        If SelectedTotalNum = 0 Then
            'メッセージを表示（「コメントを入力する写真が選択されていません。全部の写真を選択しますか？」）
            frmExclamation.ShowDialog()
            If ReturnDialog = DialogResult.No Then Exit Sub
            'すべての写真を選択
            サムネイル全選択ToolStripButton1.PerformClick()
        End If

        ' The photo numbers are sorted before the map dialog opens, so it reads them in ascending
        ' order.
        m_TrackKind = EnumTrackKind.MM_GPSLIne
        'GPS座標位置の写真番号の記憶場所を写真番号順にソートする
        SortPicNumStorage()

        'GPS座標位置を密度マップ表示するモーダレス　Form の生存期間を制御する
        frmGoogleMap.ShowDialog(Me)


    End Sub

    ''' <summary>
    ''' Sorts slots 1..SelectedTotalNum of the 1-based PicNumStorage in place by copying them to a
    ''' 0-based temp array, sorting it, and copying back; slot 0 and slots past the count are
    ''' untouched. Example: count 3 with slots 1..3 = 7,2,5 gives temp {7,2,5}, sorted {2,5,7}, and
    ''' slots 1..3 become 2,5,7. A count of 0 does nothing.
    ''' </summary>
    Private Sub SortPicNumStorage()
        Dim TmpPicNumStorage() As Integer

        If SelectedTotalNum >= 1 Then
            ReDim TmpPicNumStorage(SelectedTotalNum - 1)
            For i = 1 To (SelectedTotalNum)
                TmpPicNumStorage(i - 1) = PicNumStorage(i)
            Next
            Array.Sort(TmpPicNumStorage)
            For i = 1 To (SelectedTotalNum)
                PicNumStorage(i) = TmpPicNumStorage(i - 1)
            Next
        End If


    End Sub

    Private Sub 撮影位置図の作成ToolStripButton_Click(sender As Object, e As EventArgs) Handles 撮影位置図の作成ToolStripButton.Click

        '撮影位置の撮影順の画像リストを表示
        ShowMakeGPSThumbNail()

    End Sub

#End Region

#Region "ShowMakeGPSThumbNail"

    ''' <summary>
    ''' Two modal dialogs run in sequence, each result read from the shared ReturnDialog, and
    ''' BootMapgetPro runs only when both return OK.
    ''' </summary>
    Private Sub ShowMakeGPSThumbNail()

        'GPS撮影順リスト（新フォーム）
        frmMakeGPSThumbNail.ShowDialog()

        If ReturnDialog = DialogResult.OK Then
            'トップフォルダの選択フォーム（GPS撮影順リスト）
            frmMakeBootGPSThumbNail.ShowDialog()
            If ReturnDialog = DialogResult.OK Then
                ' The preview form is only hidden, so it stays alive, while ImageView is closed
                ' before the GPS list starts.
                If IsFormShown("frmPreview") = True Then
                    frmPreview.Hide()
                End If
                If mDrawPicture.IsFormShown("ImageView") = True Then
                    ImageView.Close()
                End If
                'GPS撮影順リスト
                mGPSThumbNail.BootMapgetPro()
            End If
        End If


    End Sub

#End Region

#Region "Split4_SplitterMoved　お気に入りフォルダの高さ"

    ''' <summary>
    ''' After a drag the cursor is restored and focus moves to PicPanel. Only after the form has
    ''' loaded, and outside a programmatic toggle, is the column rebuilt for the new width and the
    ''' new SplitterDistance stored.
    ''' </summary>
    Private Sub Split4_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Split4.SplitterMoved
        Dim colSp As SplitContainer

        colSp = CType(sender, SplitContainer)
        colSp.Cursor = Cursors.Default


        'ウィンドウのクライアント領域の高さ。 ステータス バーを除く
        PicPanel.Select()

        'お気に入りフォルダ（リストビューコントロール）の高さをデフォルトの高さにする
        If FlagFormLoad Then
            ' FlagSplitter is True while SubFavoriteFolderOnOffChange collapses or expands the
            ' panel; skipping here keeps those changes from overwriting the height the user chose.
            If FlagSplitter = False Then
                ReSetListFavorite()

                If Me.Tv1.SelectedNode IsNot Nothing Then
                    Me.Tv1.SelectedNode.EnsureVisible()
                End If
                ' SubFavoriteFolderOnOffChange reads this stored height when it shows the panel
                ' again.
                m_ListFavoriteHeight = Split4.SplitterDistance
            End If
        End If


    End Sub

#End Region

#Region "Split4_SplitterMoving お気に入りフォルダの高さ"

    ''' <summary>
    ''' Shows the horizontal split cursor while dragging; Split4_SplitterMoved sets it back to the
    ''' default.
    ''' </summary>
    Private Sub Split4_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles Split4.SplitterMoving
        Dim colSp As SplitContainer

        colSp = CType(sender, SplitContainer)
        colSp.Cursor = Cursors.HSplit

        'ウィンドウのクライアント領域の高さ。 ステータス バーを除く
        PicPanel.Select()

    End Sub

#End Region

#Region "ReSetListFavorite"

    ''' <summary>
    ''' Rebuilds the single column with the last known margin and repositions the empty-list
    ''' message. ListFavoriteNoHScrollBar then recomputes the margin from the actual scrollbar state
    ''' and rebuilds the column again.
    ''' </summary>
    Private Sub ReSetListFavorite()
        Dim objLV As ListView

        objLV = ListFavorite
        With objLV
            .Columns.Clear()

            ' ListFavoriteMargin holds whatever ListFavoriteNoHScrollBar last computed; the call
            ' at the end of this method refreshes it.
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
            .Refresh()
        End With

        'お気に入り空白メッセージ
        SetPanelMessage3()

        '水平スクロールバーを非表示にする
        ListFavoriteNoHScrollBar(ListFavorite)

    End Sub

#End Region

#Region "SetPanelMessage3"

    '  お気に入りフォルダ空白時メッセージ表示位置指定
    Private Sub SetPanelMessage3()

        ' Insets the message panel over the list: 5 px from the left, 27 px down (below the
        ' header), width reduced by MaxStep, height reduced by 37. Example: a list at (10,40)
        ' sized 200x300 gives a panel at left 15, top 67, height 263.
        With PanelMessage3
            .Left = ListFavorite.Left + 5
            .Top = ListFavorite.Top + 27
            .Width = ListFavorite.Width - MaxStep
            .Height = ListFavorite.Height - 37

            ' The label fills the panel's client area with a 2 px border on each side.
            lblMessage3.Left = 2
            lblMessage3.Top = 2
            lblMessage3.Width = .ClientRectangle.Width - 4
            lblMessage3.Height = .ClientRectangle.Height - 4

            ' The panel is brought in front of the list and shown only when the list has no items.
            If ListFavorite.Items.Count = 0 Then
                .BringToFront()
                .Visible = True
            Else
                .Visible = False
            End If

            .Refresh()
        End With

    End Sub

#End Region

#Region "mnuRegFavarite_Click　お気に入りフォルダに登録"

    ''' <summary>
    ''' Passes the shared favorite arrays and count ByRef, so the registration updates them in
    ''' place. The stored clicked node is cleared afterwards.
    ''' </summary>
    Private Sub mnuRegFavarite_Click(sender As Object, e As EventArgs) Handles mnuRegFavorite.Click

        'TreeView用
        'お気に入りフォルダに登録
        RegisterToFavoriteFromTreeView(ListFavorite, PanelMessage3, mDrawPicture.m_FavoriteintKen, mDrawPicture.m_FavoriteRealPath,
                                       mDrawPicture.m_FavoriteVirtualPath, mDrawPicture.m_FavoriteRegName)
        clickedNode = Nothing
        Tv1.Refresh()

    End Sub

#End Region

#Region "RegisterToFavoriteFromTreeView"

    ''' <summary>
    ''' Registers the folder from the tree's context menu. The steps are: limit check, take the
    ''' right-clicked node's virtual path, search existing entries case-insensitively, confirm
    ''' re-registration, open frmRegFavorite, search again if the returned virtual path changed,
    ''' then update the list. A new entry goes to the top of the list; an existing one is replaced
    ''' at its index.
    ''' </summary>
    Private Sub RegisterToFavoriteFromTreeView(ByVal objLV As ListView, ByVal panelMsg As Panel,
                                               ByRef tmpIntken As Integer, ByRef tmpRealPath() As String,
                                               ByRef tmpVirtualPath() As String, ByRef tmpRegName() As String)
        Dim i As Integer
        Dim tmpIntIdx As Integer
        Dim tmpVirtualPath1 As String
        Dim fAllreadyRegged As Boolean
        Dim tmpSelectedItem As Boolean

        Try
            '２０個以上登録しようとしていたら
            If objLV.Items.Count = 20 Then
                MessageBox.Show("登録数は20個までです。これ以上登録できません。",
                                "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '/* 右クリックメニューから登録 */

            If RightButtonClickedNode IsNot Nothing Then
                tmpVirtualPath1 = RightButtonClickedNode.Name
            Else
                tmpVirtualPath1 = String.Empty
            End If

            'すでに登録がある場合、登録済みであればインデックスを取得
            fAllreadyRegged = False
            ' Matching compares lowercase copies and stops at the first hit. Example: a stored
            ' "C:\Photos" matches "c:\photos", and its index goes into tmpIntIdx.
            If tmpIntken > 0 Then
                For i = 0 To tmpIntken - 1
                    If tmpVirtualPath(i).ToLower.Equals(tmpVirtualPath1.ToLower) = True Then
                        'インデックスを取得
                        tmpIntIdx = i
                        fAllreadyRegged = True
                        Exit For
                    End If
                Next
            End If

            '既に登録されていたら
            If fAllreadyRegged = True Then
                'メッセージを表示（このフォルダは、既に「お気に入りフォルダ」に登録名"Dodeskaden"で登録されています。再度登録しますか？）
                If MessageBox.Show("このフォルダは、既に「お気に入りフォルダ」に登録名" & Chr(34) & objLV.Items(tmpIntIdx).Text & Chr(34) &
                                   "で登録されています。再度登録しますか？",
                                   "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                    Exit Sub
                End If
                '登録されていない場合
            End If
            'お気に入りフォルダの登録対象
            FavoriteRegFolderPath = m_strNodePath
            FavoriteRegFolderVirtualPath = tmpVirtualPath1
            RegFavoriteFromWhere = FolderEditFrom.FromTreeView1

            frmRegFavorite.ShowDialog(Me)
            ' Cancel leaves the list, the arrays and the count unchanged.
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub

            Application.DoEvents()

            'FavoriteRegFolderVirtualPathは仮想パス
            '       上書きされている（修正された）
            'tmpVirtualPath1は、仮想パス
            If FavoriteRegFolderVirtualPath.ToLower.Equals(tmpVirtualPath1.ToLower) = False Then
                fAllreadyRegged = False

                '既に登録があるか
                If FlagAlreadyRegged = True AndAlso tmpIntken > 0 Then
                    For i = 0 To tmpIntken - 1
                        If tmpVirtualPath(i).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) = True Then
                            'インデックスを取得
                            tmpIntIdx = i
                            fAllreadyRegged = True

                            If FlagAlreadyRegged = True Then
                                'メッセージを表示（このフォルダは、既に「お気に入りフォルダ」に登録名"Dodeskaden"で登録されています。再度登録しますか？）
                                If MsgBox("このフォルダは、既に「お気に入りフォルダ」に登録名" & Chr(34) & tmpRegName(tmpIntIdx) & Chr(34) &
                                   "で登録されています。再度登録しますか？",
                                    MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation) = MsgBoxResult.No Then

                                    '登録名は書き換え
                                    tmpRegName(tmpIntIdx) = objLV.Items(tmpIntIdx).Text

                                    Exit Sub
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If

            End If

            'ラベルを隠す
            panelMsg.Visible = False

            ' Records whether anything was selected before the change, so a selection caused by
            ' the insert can be cleared below.
            With objLV

                '現在登録されている項目が選択されているか
                If .SelectedItems.Count > 0 Then
                    tmpSelectedItem = True
                Else
                    tmpSelectedItem = False
                End If

                '新規登録ならば
                If fAllreadyRegged = False Then
                    ' A new entry reads its name from slot 0 of the names array and is inserted at
                    ' the top; the ByRef count then grows by one.
                    AddFavariteItem(objLV, tmpRegName(0))

                    tmpIntken = tmpIntken + 1
                Else
                    ' Re-registration replaces the item at the same index, which keeps the list
                    ' aligned with the arrays.
                    .Items.RemoveAt(tmpIntIdx)
                    .Items.Insert(tmpIntIdx, tmpRegName(tmpIntIdx))
                End If

                '水平スクロールバーを非表示にする
                ListFavoriteNoHScrollBar(objLV)

                'もともと選択されていない項目ならば
                If tmpSelectedItem = False Then
                    ' When nothing was selected before, any selection present now is removed.
                    If Not .SelectedItems Is Nothing AndAlso .SelectedItems.Count > 0 Then .SelectedItems.Clear()
                End If

                .Refresh()
            End With


        Catch pEx As Exception
            ' Any exception in the flow is shown in a message box, and changes already made are
            ' kept.
            MessageBox.Show(pEx.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try


    End Sub

#End Region

#Region "AddFavariteItem"

    ''' <summary>
    ''' Always inserts at index 0, which matches the registration code reading the new name from
    ''' slot 0.
    ''' </summary>
    Private Sub AddFavariteItem(ByVal lst As ListView, ByVal tmpRegName As String)
        lst.Items.Insert(0, tmpRegName)
    End Sub

#End Region

#Region "Tv1_MouseDown"

    ''' <summary>
    ''' Clears and then records the node under the pointer. A left click only remembers the node. A
    ''' right click also resolves the folder path, normalises it, and attaches the folder menu only
    ''' when the path exists or is a WPD path.
    ''' </summary>
    Private Sub Tv1_MouseDown(sender As Object, e As MouseEventArgs) Handles Tv1.MouseDown

        Dim strPath As String
        Dim strWRK As String
        Dim objNode As TreeNode
        Dim objTV As TreeView
        Dim objButton As MouseButtons
        Dim objSize As Size

        objButton = e.Button
        objSize = SystemInformation.DragSize

        objTV = CType(sender, TreeView)
        objNode = objTV.GetNodeAt(e.X, e.Y)

        ' Cleared on every press, so a press on empty space leaves no stale node.
        clickedNode = Nothing

        If Not objNode Is Nothing Then
            'ノードのある場所で右クリック
            If objNode.Bounds.Contains(e.X, e.Y) Then
                'クリックされたノードを記憶
                If objButton = MouseButtons.Left Then
                    clickedNode = objNode
                    Exit Sub
                ElseIf objButton = MouseButtons.Right Then
                    clickedNode = objNode
                    RightButtonClickedNode = objNode

                    'WPDか？
                    If mWPD.IsWPD(CType(objNode.Tag, CShItem).Path) = False Then
                        'PitemID(絶対ＩＤリスト)から、フルパスを求める
                        strPath = GetPathFromPIDL(CType(objNode.Tag, CShItem).PIDL)
                        ' An empty path from the PIDL ends the handler and leaves the node's
                        ' current context menu as it was.
                        If strPath = String.Empty Then
                            'メッセージを表示して終了（指定されたフォルダーは見つかりません）
                            Exit Sub
                        End If
                    Else
                        strPath = (CType(objNode.Tag, CShItem).Path)
                    End If

                    'TreeView1内のフォルダ選択でディレクトリの構成を変更する場合
                    If strPath <> String.Empty Then
                        strWRK = strPath
                        If strWRK.Substring(strWRK.Length - 1, 1) <> strPathSeparatorChar Then
                            strWRK = strWRK & strPathSeparatorChar
                        End If
                        '"c:\temp\111111111-2222\" → "c:\temp\111111111-2222"にする
                        If strPath <> String.Empty Then
                            ' A trailing separator is removed, and a bare drive gets one back.
                            ' Examples: "c:\temp\a\" becomes "c:\temp\a", and "C:\" becomes "C:"
                            ' and then "C:\".
                            If strPath.Substring(strPath.Length - 1, 1) = strPathSeparatorChar Then
                                strPath = strPath.Substring(0, strPath.Length - 1)
                            End If
                            'C: → c:\ にする
                            If strPath.EndsWith(":") = True Then
                                strPath = strPath & strPathSeparatorChar
                            End If
                        End If

                        'パスの存在チェック
                        If DirectoryExists(strPath, False) = True Or mWPD.IsWPD(CType(objNode.Tag, CShItem).Path) Then
                            'どこからフォルダ操作か
                            FlagFolderEditFrom = FolderEditFrom.FromTreeView1

                            ' RegisterToFavoriteFromTreeView passes this normalised path to the
                            ' dialog as the real path.
                            m_strNodePath = strPath

                            'メニュー
                            mnuFolderPath.Text = strPath
                            ' The folder menu is attached per node and only for usable paths;
                            ' otherwise it is removed so no folder menu appears.
                            objNode.ContextMenuStrip = mnuFolderEdit
                        Else
                            objNode.ContextMenuStrip = Nothing
                        End If
                    End If
                Else
                    '右クリック以外のボタンで押された場合
                    objNode.ContextMenuStrip = Nothing
                End If
            End If
        End If

    End Sub

#End Region

#Region "ShowListFavorite "

    '表示終わり
    Private Sub ShowListFavorite(ByVal lst As ListView)
        ' Sets the list up as a hidden, owner-drawn, single-select details view with one column,
        ' then refills it from mDrawPicture's arrays. It leaves the list hidden;
        ' ListFavoriteNoHScrollBar or the caller makes it visible.
        Dim i As Integer

        With lst
            .Visible = False
            .OwnerDraw = True
            .BorderStyle = BorderStyle.Fixed3D
            .MultiSelect = False
            .FullRowSelect = True
            .View = View.Details
            .HideSelection = False

            .Columns.Clear()
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
            .Refresh()

        End With

        ' Only the first m_FavoriteintKen names are added, in array order, so list index i matches
        ' array index i.
        If mDrawPicture.m_FavoriteintKen > 0 Then
            'ある場合
            With lst
                .Items.Clear()
                For i = 0 To mDrawPicture.m_FavoriteintKen - 1
                    .Items.Add(mDrawPicture.m_FavoriteRegName(i))
                Next
                '選択されている場合、一応選択を解除
                If .SelectedItems.Count > 0 Then
                    .SelectedItems.Clear()
                End If

            End With

            ' The empty-list message is hidden when entries exist and shown and repainted when
            ' none do.
            PanelMessage3.Visible = False
        Else
            'ない場合
            '項目削除
            lst.Items.Clear()
            PanelMessage3.Visible = True
            PanelMessage3.Refresh()
        End If


    End Sub

#End Region

#Region "ListFavoriteNoHScrollBar"

    '水平スクロールバーを非表示にする
    Private Sub ListFavoriteNoHScrollBar(ByVal lst As ListView)

        ' Sizes the column so no horizontal scrollbar appears. It first assumes a vertical bar
        ' (margin = bar width + 5), refreshes so the control decides whether a vertical bar is
        ' needed, then reads the WS_VSCROLL style bit &H200000 and rebuilds the column. Example:
        ' with a 17 px bar and a 200 px list the column is 178 px; without the bar it is 195 px.
        Dim tmp1 As Integer

        With lst
            ' The list is made visible and repainted first, so its style reflects the current
            ' items; this method always leaves the list visible.
            .Visible = True
            .Refresh()

            '垂直方向のスクロールバーの幅を取得（SM_CXVSCROLL）
            tmp1 = GetSystemMetrics(SM_CXVSCROLL)
            ListFavoriteMargin = tmp1 + 5

            '幅いっぱいの位置とサイズにする
            .Columns.Clear()
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)

            .Refresh()

            '垂直方向のスクロールバーがある場合（WS_VSCROLL）
            If (GetWindowLong(.Handle, GWL_nIndex.GWL_STYLE) And &H200000) <> 0 Then
                '垂直方向のスクロールバーの幅を取得（SM_CXVSCROLL）
                tmp1 = GetSystemMetrics(SM_CXVSCROLL)
                ListFavoriteMargin = tmp1 + 5
            Else
                ListFavoriteMargin = 5
            End If

            .Columns.Clear()
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
            .Refresh()


        End With

    End Sub

#End Region

#Region "FavoriteFolderOnOff_Click"

    Private Sub FavoriteFolderOnOff_Click(sender As Object, e As EventArgs) Handles FavoriteFolderOnOff.Click

        FavoriteFolderOnOffChange()

    End Sub

#End Region

#Region "FavoriteFolderOnOffChange"

    ''' <summary>
    ''' Flips the stored on/off state and then applies it.
    ''' </summary>
    Private Sub FavoriteFolderOnOffChange()

        'フラグお気に入りフォルダが書き換わらないようにする
        m_FlagFavoriteOnOff = Not m_FlagFavoriteOnOff

        SubFavoriteFolderOnOffChange()


    End Sub

#End Region

#Region "SubFavoriteFolderOnOffChange"

    ''' <summary>
    ''' Applies m_FlagFavoriteOnOff. Off hides the list and message and collapses Panel1. On expands
    ''' the panel, refills the list, restores the stored height, clears the selection and resizes
    ''' the column. FlagSplitter stays True for the whole method, so Split4_SplitterMoved ignores
    ''' these changes.
    ''' </summary>
    Private Sub SubFavoriteFolderOnOffChange()

        'フラグお気に入りフォルダが書き換わらないようにする
        FlagSplitter = True

        If m_FlagFavoriteOnOff = False Then
            'メニューアイテムのチェックをOFF
            Me.FavoriteFolderOnOff.Checked = False
            ListFavorite.Visible = False
            PanelMessage3.Visible = False
            Split4.Panel1Collapsed = True

            If Me.Tv1.SelectedNode IsNot Nothing Then
                Me.Tv1.SelectedNode.EnsureVisible()
            End If


        Else
            'メニューアイテムのチェックをON
            Me.FavoriteFolderOnOff.Checked = True
            Split4.Panel1Collapsed = False
            ShowListFavorite(ListFavorite)
            'お気に入りフォルダ（リストビューコントロール）の高さをデフォルトの高さにする
            Split4.SplitterDistance = m_ListFavoriteHeight

            With ListFavorite
                ' Only the first selected item is deselected; ShowListFavorite turned MultiSelect
                ' off, so at most one item is selected.
                If .SelectedItems.Count > 0 Then .SelectedItems(0).Selected = False
                .Visible = True
            End With

            ListFavoriteNoHScrollBar(ListFavorite)


        End If

        'フラグお気に入りフォルダが書き換わらないようにする
        FlagSplitter = False

    End Sub

#End Region

#Region "ListFavorite_DrawColumnHeader"

    'ListView のColumnHeaderを描画する
    Private Sub ListFavorite_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles ListFavorite.DrawColumnHeader

        'Column文字列の描画サンプル 
        CustomDrawColumnHeader(CType(sender, ListView), e)

    End Sub

#End Region

#Region "CustomDrawColumnHeader "

    ''' <summary>
    ''' Draws the header: control-coloured fill, a dark line on the bottom pixel row, the favorites
    ''' icon at (1,1), and black text shifted 20 px right and 1 px up, left-aligned and vertically
    ''' centred. Example: header bounds (0,0,180,24) give a text rectangle at (20,-1) sized 180x24.
    ''' </summary>
    Private Sub CustomDrawColumnHeader(ByVal lvw As ListView, ByVal e As DrawListViewColumnHeaderEventArgs)

        Dim SF As New StringFormat()
        SF.Alignment = StringAlignment.Near
        SF.LineAlignment = StringAlignment.Center
        e.DrawBackground()

        e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
        e.Graphics.DrawLine(SystemPens.ControlDark, e.Bounds.Left, e.Bounds.Bottom - 1,
                                                                e.Bounds.Right, e.Bounds.Bottom - 1)
        e.Graphics.DrawIcon(My.Resources.お気に入り, 1, 1)

        Dim fnt As Font = e.Font
        Dim rct As Rectangle = e.Bounds
        rct.Offset(20, -1)
        e.Graphics.DrawString(e.Header.Text, fnt, Brushes.Black, rct, SF)

    End Sub

#End Region

#Region "ListFavorite_DrawItem"

    Private Sub ListFavorite_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles ListFavorite.DrawItem
        'ListView のItem を描画する
        'ListView の通常のアイテムを描画するサンプル 
        ListViewCustomDraw(CType(sender, ListView), e)

    End Sub

#End Region

#Region "ListViewCustomDraw "

    ''' <summary>
    ''' お気に入りフォルダの色
    ''' </summary>
    ''' <param name="lvw">お気に入りをぶら下げているList View</param>
    ''' <param name="e">描画するアイテムの情報</param>
    Private Sub ListViewCustomDraw(ByVal lvw As ListView, ByVal e As DrawListViewItemEventArgs)
        ' Selected items are drawn white on gray and others in the system window colours. All
        ' three RGB components are 129, so component order in the packed integer does not affect
        ' the colour.
        Dim tmpGroupColor As Integer

        tmpGroupColor = RGB(129, 129, 129)

        'フォーカスがある場合（選択の場合）
        If e.Item.Selected = True Then
            'Itemの背景色と前景色を置き換える
            ' Set only on a change: under Mono each set repaints the item, which draws it again.
            If e.Item.ForeColor <> Color.White Then e.Item.ForeColor = Color.White
            If e.Item.BackColor <> ToColor(tmpGroupColor) Then e.Item.BackColor = ToColor(tmpGroupColor)
        Else
            'Itemの背景色と前景色をそのままにする
            If e.Item.ForeColor <> SystemColors.WindowText Then e.Item.ForeColor = SystemColors.WindowText
            If e.Item.BackColor <> SystemColors.Window Then e.Item.BackColor = SystemColors.Window
        End If

        ' The background is drawn before the text so the text stays on top.
        e.DrawBackground()
        e.DrawText()

    End Sub

#End Region

#Region "ListFavorite_ItemSelectionChanged "

    ''' <summary>
    ''' Navigates only on a newly selected item that did not come from a right-click.
    ''' FlagExpandFromListItem is True only while ListFavoriteItemClick runs.
    ''' </summary>
    Private Sub ListFavorite_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListFavorite.ItemSelectionChanged
        If e.IsSelected = True Then
            If FlagFavoriteRightButton = False Then
                FavoriteSelectedIndex = e.ItemIndex

                If FavoriteSelectedIndex >= 0 Then
                    FlagExpandFromListItem = True
                    ListFavoriteItemClick(FavoriteSelectedIndex)
                    FlagExpandFromListItem = False
                End If
            End If
        End If

    End Sub

#End Region

#Region "ListFavorite_MouseDown"

    ''' <summary>
    ''' Runs before the selection changes. It saves the old selected index (or -1), resets
    ''' FavoriteSelectedIndex to -1, then records the item under the pointer for the left or right
    ''' button. ListFavorite_MouseUp uses these values to restore the selection.
    ''' </summary>
    Private Sub ListFavorite_MouseDown(sender As Object, e As MouseEventArgs) Handles ListFavorite.MouseDown

        Dim objButton As MouseButtons
        Dim li As ListViewItem

        objButton = e.Button

        If CType(sender, ListView).SelectedItems.Count > 0 Then
            OldFavoriteSelectedIndex = CType(sender, ListView).SelectedIndices(0)
        Else
            OldFavoriteSelectedIndex = -1
        End If
        FavoriteSelectedIndex = -1


        ' A left click clears the right-click flag and stores the item index in both fields; with
        ' no item there, FavoriteIndex is -1 and FavoriteSelectedIndex keeps the -1 set above.
        If objButton = MouseButtons.Left Then

            '左クリック
            FlagFavoriteRightButton = False

            '□クリックされた項目を取得
            li = CType(sender, System.Windows.Forms.ListView).GetItemAt(e.X, e.Y)

            If Not li Is Nothing Then
                '選択された項目のインデックスを記憶
                FavoriteSelectedIndex = li.Index

                'クリックされたアイテムのインデックスを記憶
                FavoriteIndex = li.Index
            Else
                FavoriteIndex = -1
            End If


        ElseIf objButton = MouseButtons.Right Then

            ' On an empty list a right click does nothing: no menu is attached and
            ' FlagFavoriteRightButton keeps its previous value.
            If ListFavorite.Items.Count <> 0 Then
                '右クリック
                FlagFavoriteRightButton = True   '右クリックがおされたフラグ オン

                li = CType(sender, System.Windows.Forms.ListView).GetItemAt(e.X, e.Y)

                If Not li Is Nothing Then
                    'クリックされたアイテムのインデックスを記憶
                    FavoriteIndex = li.Index
                    ListFavoriteText = li.Text
                Else
                    FavoriteIndex = -1
                    ListFavoriteText = String.Empty
                End If
                RegFavoriteFromWhere = FolderEditFrom.FromTreeView1
                ListFavorite.ContextMenuStrip = mnuFavoriteList

            End If

        End If


    End Sub

#End Region

#Region "ListFavoriteItemClick"

    ''' <summary>
    ''' Index is both a list index and an array index. An entry whose real path is not a no-root
    ''' drive, not an existing directory and not a WPD path sends the user to the registration
    ''' dialog instead of navigating. Other entries move the tree to the stored virtual path.
    ''' </summary>
    Private Sub ListFavoriteItemClick(ByVal Index As Integer)
        Dim fAllreadyRegged As Boolean
        Dim i As Integer
        Dim tmpIndex As Integer
        Dim strPath As String
        Dim strWRK As String

        Try
            'フラグお気に入りフォルダをクリックされた
            FlagFavoriteButtonPress = True
            ListFavorite.Refresh()

            tmpIndex = Index
            Dim tmpVirtualPath As String = m_FavoriteVirtualPath(tmpIndex)
            strPath = m_FavoriteRealPath(tmpIndex)

            Dim fWPD As Boolean = mWPD.IsWPD(strPath)

            '実在しないフォルダの選択
            If IsVirtualNetWorkDrive(strPath) = False And DirectoryExists(strPath, False) = False And fWPD = False Then
                'お気に入りフォルダの登録対象
                FavoriteRegFolderPath = strPath
                FavoriteRegFolderVirtualPath = tmpVirtualPath
                RegFavoriteFromWhere = FolderEditFrom.FromTreeView1

                frmRegFavorite.ShowDialog(Me)
                If m_ReturnDialog = DialogResult.Cancel Then Exit Sub

                'FavoriteRegFolderVirtualPathは仮想パスで検索ファイル用
                fAllreadyRegged = False
                ' The duplicate search runs only when FlagAlreadyRegged is set. A match replaces
                ' tmpIndex; otherwise tmpIndex stays the clicked index.
                If FlagAlreadyRegged = True Then
                    If m_FavoriteintKen > 0 Then
                        For i = 0 To m_FavoriteintKen - 1
                            If m_FavoriteVirtualPath(i).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                                'インデックスを取得（tmpIntIdxはラベル配列のインデックス）
                                tmpIndex = i
                                fAllreadyRegged = True
                                Exit For
                            End If
                        Next
                    End If
                End If

                '既に登録されていない場合
                If fAllreadyRegged = False Then
                    '２０個以上登録しようとしていたら
                    If ListFavorite.Items.Count = 20 Then
                        MessageBox.Show("登録数は20個までです。これ以上登録できません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If

                ' This prompt depends only on FlagAlreadyRegged; with no match, the name shown is
                ' the clicked item's.
                If FlagAlreadyRegged = True Then
                    'メッセージを表示（このフォルダは、既に「お気に入りフォルダ」に登録名"Dodeskaden"で登録されています。再度登録しますか？）
                    If MessageBox.Show("このフォルダは、既に「お気に入りフォルダ」に登録名" & Chr(34) & ListFavorite.Items(tmpIndex).Text & Chr(34) &
                       "で登録されています。再度登録しますか？",
                        "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                        '登録名は書き換え
                        mDrawPicture.m_FavoriteRegName(tmpIndex) = ListFavorite.Items(tmpIndex).Text
                        Exit Sub
                    End If
                End If


                'ラベルを隠す
                PanelMessage3.Visible = False
                Dim tmpSelectedItem As Boolean
                With ListFavorite

                    '現在登録されている項目が選択されているか
                    If .SelectedItems.Count > 0 Then
                        tmpSelectedItem = True
                    Else
                        tmpSelectedItem = False
                    End If

                    '新規登録ならば
                    If fAllreadyRegged = False Then
                        ' As in the tree flow, a new entry takes its name from slot 0, goes to the
                        ' top of the list, and mDrawPicture's count grows by one.
                        .Items.Insert(0, mDrawPicture.m_FavoriteRegName(0))

                        mDrawPicture.m_FavoriteintKen = mDrawPicture.m_FavoriteintKen + 1

                    Else
                        ' A matched entry is replaced at its own index, so the list stays aligned
                        ' with the arrays.
                        .Items.RemoveAt(tmpIndex)
                        .Items.Insert(tmpIndex, mDrawPicture.m_FavoriteRegName(tmpIndex))
                    End If

                    '水平スクロールバーを非表示にする
                    ListFavoriteNoHScrollBar(ListFavorite)

                    'もともと選択されていない項目ならば
                    If tmpSelectedItem = False Then
                        If .SelectedItems.Count > 0 Then .SelectedItems(0).Selected = False
                    End If

                    .Refresh()
                End With
                Exit Sub
            End If

            'Treeviewからフォルダを選択
            strWRK = tmpVirtualPath

            'Application.DoEvents()を使うことで、UIスレッドが一旦制御を得、必要な描画処理をする
            Application.DoEvents()

            ' The wait cursor covers closing ImageView and the tree selection, and it is reset on
            ' success and in the Catch.
            Me.Cursor = Cursors.WaitCursor

            If IsFormShown("ImageView") = True Then
                ImageView.Close()
            End If
            ' The tree is moved using the favorite's virtual path, not its real path.
            TV1DoSelect(strWRK, True, False)
            Me.Cursor = Cursors.Default

            ' Reset on this path. The Catch also resets it and reports the error.
            FlagFavoriteButtonPress = False

        Catch pEx As Exception
            Me.Cursor = Cursors.Default
            FlagFavoriteButtonPress = False
            MessageBox.Show(pEx.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

#Region "IsVirtualNetWorkDrive"

    ''' <summary>
    ''' Returns True only when GetDriveType reports NoRootDirectory; an empty string returns False
    ''' without a query.
    ''' </summary>
    Private Function IsVirtualNetWorkDrive(ByVal strPath As String) As Boolean

        If strPath = String.Empty Then
            Return False
        End If

        Dim driveType As System.IO.DriveType = GetDriveType(strPath)

        If driveType = System.IO.DriveType.NoRootDirectory Then
            Return True
        Else
            Return False
        End If


    End Function

#End Region

#Region "Timer2_Tick"

    ''' <summary>
    ''' Runs once: it disables itself first, then reselects FavoriteSelectedIndex when that index is
    ''' within the current item range.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False

        If FavoriteSelectedIndex >= 0 And FavoriteSelectedIndex <= ListFavorite.Items.Count - 1 Then
            ListFavorite.Items(FavoriteSelectedIndex).Selected = True
        End If

    End Sub

#End Region

#Region "FavoriteItemDoubleClick"

    ''' <summary>
    ''' Ignored after a right click. A double-click on blank space (FavoriteIndex -1) opens the edit
    ''' dialog when entries exist, or starts a new registration with empty paths when none do. A
    ''' double-click on an item re-registers that item. On Error Resume Next skips failing lines
    ''' after this point.
    ''' </summary>
    Private Sub FavoriteItemDoubleClick(ByVal lsv As ListView, ByVal panelMsg As Panel, ByVal lblMsg As Label, ByVal FromWhere As FolderEditFrom)
        Dim i As Integer

        '右クリックならば
        If FlagFavoriteRightButton = True Then
            Exit Sub
        End If
        On Error Resume Next

        If FavoriteIndex = -1 Then
            With lsv

                '登録数が1以上あれば
                If .Items.Count > 0 Then
                    If FavoriteSelectedIndex >= 0 And FavoriteSelectedIndex <= .Items.Count - 1 Then
                        FavoriteIndex = FavoriteSelectedIndex
                    End If
                    '編集モードへ
                    ShowFavoriteFolderEdit(lsv, panelMsg, lblMsg, m_FavoriteintKen, m_FavoriteRealPath,
                                           m_FavoriteVirtualPath, m_FavoriteRegName, FromWhere)
                    ' With no item selected after editing, this line raises and is skipped, so
                    ' FavoriteSelectedIndex keeps its previous value.
                    FavoriteSelectedIndex = .SelectedIndices(0)

                    'どこからフォルダ操作か
                    RegFavoriteFromWhere = FromWhere
                    ' The 100 ms timer reselects the item after the edit dialog's list rebuild and
                    ' any pending events.
                    Timer2.Interval = 100
                    Timer2.Enabled = True

                Else
                    '登録されていない場合
                    'このフォルダを新規登録
                    RegisterToFavorite(lsv, panelMsg, m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath,
                                       m_FavoriteRegName, FromWhere)
                End If
            End With

        Else
            'フォーカスがあるアイテムが存在する
            'お気に入り登録
            RegisterToFavorite(lsv, panelMsg, m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName,
                               FromWhere)

        End If

    End Sub

#End Region

#Region "RegisterToFavorite"
    ''' <summary>
    ''' Registers from the list itself. The dialog is seeded with the clicked entry's paths, or
    ''' empty strings for blank space. The returned virtual path is then searched
    ''' case-insensitively, and a new entry is added at the top or a matched one replaced in place;
    ''' unlike the tree flow, there is no re-registration prompt.
    ''' </summary>
    Private Sub RegisterToFavorite(ByVal objLV As ListView, ByVal panelMsg As Panel, ByRef tmpIntken As Integer, ByRef tmpRealPath() As String, ByRef tmpVirtualPath() As String,
                                   ByRef tmpRegName() As String, ByVal FromWhere As FolderEditFrom)
        '------------------------------------------------------------------
        'お気に入りフォルダの登録
        '   引数：tmpIntken     =目印（お気に入りフォルダ数）
        '       ：tmpRegName    =ラベル配列（お気に入りフォルダ名）
        '       ：tmppath       =お気に入りフォルダパス配列
        'RegisterToFavoriteLink（）も参照のこと
        '------------------------------------------------------------------
        Dim i As Integer
        Dim tmpIntIdx As Integer
        Dim fAllreadyRegged As Boolean

        If FavoriteIndex <> -1 Then
            FavoriteRegFolderPath = GetFavoriteRealPath(objLV, FavoriteIndex, tmpRealPath)
            FavoriteRegFolderVirtualPath = GetFavoriteVirtualPath(objLV, FavoriteIndex, tmpVirtualPath)
            Dim tmpVintPath As String = FavoriteRegFolderVirtualPath

        Else
            FavoriteRegFolderPath = String.Empty
            FavoriteRegFolderVirtualPath = String.Empty
            Dim tmpVintPath As String = String.Empty
        End If

        RegFavoriteFromWhere = FromWhere
        frmRegFavorite.ShowDialog(Me)
        If m_ReturnDialog <> DialogResult.Cancel Then

            '既に登録されているかいないか
            fAllreadyRegged = False
            If FlagAlreadyRegged = True Then
                If tmpIntken > 0 Then
                    For i = 0 To tmpIntken - 1
                        If tmpVirtualPath(i).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                            'インデックスを取得（tmpIntIdxはラベル配列のインデックス）
                            tmpIntIdx = i
                            fAllreadyRegged = True
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Lets pending window messages run after the dialog closes and before the list is
            ' updated.
            Application.DoEvents()

            '既に登録されていない場合
            If fAllreadyRegged = False Then
                '２０個以上登録しようとしていたら
                If objLV.Items.Count = 20 Then
                    MessageBox.Show("登録数は20個までです。これ以上登録できません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            'ラベルを隠す
            panelMsg.Visible = False
            Dim tmpSelectedItem As Boolean
            With objLV

                '現在登録されている項目が選択されているか
                If .SelectedItems.Count > 0 Then
                    tmpSelectedItem = True
                Else
                    tmpSelectedItem = False
                End If

                '新規登録ならば
                If fAllreadyRegged = False Then
                    AddFavariteItem(objLV, tmpRegName(0))

                    tmpIntken = tmpIntken + 1
                Else
                    .Items.RemoveAt(tmpIntIdx)
                    .Items.Insert(tmpIntIdx, tmpRegName(tmpIntIdx))
                End If

                .Refresh()

                '水平スクロールバーを非表示にする
                ListFavoriteNoHScrollBar(objLV)

                'もともと選択されていない項目ならば
                If tmpSelectedItem = False Then
                    If .SelectedItems.Count > 0 Then .SelectedItems(0).Selected = False
                End If

                .Refresh()

            End With

            'FavoriteRegFolderVirtualPathは仮想パス


        End If

    End Sub

#End Region

#Region "GetFavoriteVirtualPath"

    ''' <summary>
    ''' Returns the virtual path at tmpIndex; an index outside the array raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Function GetFavoriteVirtualPath(ByVal lst As ListView, ByVal tmpIndex As Integer, ByVal tmpVirtualPath() As String) As String

        GetFavoriteVirtualPath = tmpVirtualPath(tmpIndex)


    End Function

#End Region

#Region "GetFavoriteRealPath"

    ''' <summary>
    ''' Returns the real path at tmpIndex, with the same range rule as the virtual-path lookup.
    ''' </summary>
    Private Function GetFavoriteRealPath(ByVal lst As ListView, ByVal tmpIndex As Integer, ByVal tmpRealPath() As String) As String

        GetFavoriteRealPath = tmpRealPath(tmpIndex)

    End Function

#End Region

#Region "ShowFavoriteFolderEdit"

    ''' <summary>
    ''' Remembers the selected item's text, opens the edit dialog, then rebuilds the list from the
    ''' arrays and count. It reselects the first item whose text matches, deselects when none
    ''' matches, and shows the empty message when no entries remain.
    ''' </summary>
    Private Sub ShowFavoriteFolderEdit(ByVal objLV As ListView, ByVal panelMsg As Panel, ByRef lblMsg As Label, ByRef tmpIntken As Integer, ByRef tmpRealPath() As String,
                                       ByRef tmpVirtualPath() As String, ByRef tmpRegName() As String, ByVal FromWhere As FolderEditFrom)
        Dim i As Integer
        Dim tmpRegName1 As String


        tmpRegName1 = String.Empty
        If objLV.SelectedItems.Count > 0 Then
            tmpRegName1 = objLV.SelectedItems(0).Text
        End If

        '   変更される可能性があるもの
        RegFavoriteFromWhere = FromWhere
        frmFavoriteFolderEdit.ShowDialog()

        With objLV

            .Items.Clear()

            '登録数が１以上あれば
            If tmpIntken > 0 Then

                For i = 0 To tmpIntken - 1
                    '項目追加
                    .Items.Add(tmpRegName(i))

                Next
            End If

            '水平スクロールバーを非表示にする
            ListFavoriteNoHScrollBar(objLV)

            '選択されていれば
            If tmpRegName1 <> String.Empty Then

                '選択があったならインデックスを探す
                If tmpIntken > 0 Then

                    ' Matching uses the item text, so with duplicate names the first one is
                    ' reselected.
                    For i = 0 To .Items.Count - 1
                        If tmpRegName1 = .Items(i).Text Then
                            .Items(i).Selected = True
                            Exit For
                        End If
                    Next

                End If

                ' When the loop finishes without Exit For, i equals Items.Count, meaning no match.
                ' Example: 3 items and no match leave i = 3; with 0 entries the loop is skipped
                ' and i = 0 = Items.Count.
                If i = .Items.Count Then
                    If .SelectedItems.Count > 0 Then
                        .SelectedItems(0).Selected = False
                    End If
                End If
            End If

            '登録数が0
            If .Items.Count = 0 Then

                '何もない場合、空白のメッセージを表示
                SetPanelMessage3()
            End If

            .Refresh()

        End With

    End Sub

#End Region

#Region "ListFavorite_MouseUp"

    ''' <summary>
    ''' Acts only when the press did not land on an item. A right click on blank space restores the
    ''' previous selection, or clears it when there was none. A left click on blank space restores
    ''' the previous in-range selection, so clicking empty space does not lose the current favorite.
    ''' Exceptions are discarded.
    ''' </summary>
    Private Sub ListFavorite_MouseUp(sender As Object, e As MouseEventArgs) Handles ListFavorite.MouseUp

        Try
            If FavoriteSelectedIndex = -1 Then
                If FlagFavoriteRightButton = True Then
                    If OldFavoriteSelectedIndex = -1 Then
                        If ListFavorite.SelectedItems.Count > 0 Then ListFavorite.SelectedItems.Clear()
                    ElseIf OldFavoriteSelectedIndex >= 0 And OldFavoriteSelectedIndex <= ListFavorite.Items.Count - 1 Then
                        CType(sender, ListView).Items(OldFavoriteSelectedIndex).Selected = True
                    End If

                Else
                    If OldFavoriteSelectedIndex >= 0 And OldFavoriteSelectedIndex <= ListFavorite.Items.Count - 1 Then
                        CType(sender, ListView).Items(OldFavoriteSelectedIndex).Selected = True
                    End If
                End If
            End If
        Catch

        End Try

    End Sub


#End Region

End Class
