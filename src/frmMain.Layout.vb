' Lays out the main form's folder tree, thumbnail area and info panel, and selects a folder in the
' tree by walking a virtual path. TV1DoExpand expands nodes one path segment at a time under a
' busy flag and a redraw lock, returns the target item's PIDLs, and falls back to the desktop node
' when anything throws. ArrangeScreen stacks the strips and splitters and then calls ArrangePanel,
' which works out the thumbnail columns, visible rows and scroll range and paints empty thumbnail
' frames. GetLabelRealIndex repeats ArrangePanel's cell arithmetic to map a click to an item
' index, so the two must change together. The remaining handlers toggle the info panel, copy list
' rows to the clipboard and find an unused numbered file name.
Imports System.Drawing.Drawing2D
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '作成されるリストアイコンの最大数

    Private Sub TV1DoExpand(ByVal strVirtualPath As String, ByRef pidlfqParent As IntPtr, ByRef pidlrelParent As IntPtr, Optional ByVal FlagExpand As Boolean = False, Optional ByVal FlagContinue As Boolean = False, Optional ByVal FlagDrawModeChange As Boolean = True)
        ' Expands every ancestor node so its children exist, then selects the final node, stores
        ' its CShItem in m_Csh and returns its full and relative PIDLs through the ByRef
        ' arguments. Each lookup uses the path prefix up to a separator as the node key, so every
        ' node's Name must equal its full virtual path.
        Dim mDir As String
        Dim mTarget As String = String.Empty
        Dim lLoop2 As Integer
        Dim mNodes As TreeNodeCollection
        Dim targetCSH As CShItem
        Dim FlagSetExpandEvent As Boolean = False
        Dim FlagExec As Boolean = False
        Dim FlagNodesReady As Boolean = False
        ' Keeps the requested path for the error message, because the catch block overwrites
        ' strVirtualPath with the desktop name.
        Dim strSetVirtualPath As String = strVirtualPath
        Try '途中でキャンセルもしくは予期せぬエラー発生するかもしれないので
            ' A call made while another is running returns at once and leaves both PIDL arguments
            ' unchanged.
            If FlagTVBusy = True Then Exit Sub
            FlagTVBusy = True '多重実行抑止フラグON
            Tv1.m_TVUpdate = False
            Tv1.DrawMode = TreeViewDrawMode.Normal

            If FlagFormShown = False Then
                Tv1.Visible = False
            End If
            LockWindow(Tv1.Handle.ToInt32)
            Tv1.BeginUpdate()

            ' Resumes under the first segment of InitialVirtualPath instead of rebuilding, with
            ' the separator search starting just past InitialVirtualPath. Example:
            ' InitialVirtualPath "A\B" gives lLoop2 = 2, mNodes = children of "A", and the first
            ' search in "A\B\C" finds index 3, so "A\B" is looked up among A's children. A failed
            ' lookup is swallowed and leads to a full rebuild.
            If FlagContinue = True Then
                Try
                    lLoop2 = InitialVirtualPath.Length - 1

                    Dim firstFileName As String
                    Dim lSepIndex As Integer

                    lSepIndex = InitialVirtualPath.IndexOf(mDrawPicture.strTVPathSeparatorChar, 0)
                    If lSepIndex > 0 Then
                        firstFileName = InitialVirtualPath.Substring(0, lSepIndex)
                        mNodes = Tv1.Nodes
                        mNodes = mNodes(firstFileName).Nodes
                        FlagNodesReady = True
                    End If
                Catch
                End Try
            End If
            ' Full rebuild: the tree is cleared, the root recreated and the search starts at index
            ' 0.
            If FlagNodesReady = False Then
                Tv1.ClearTree()
                Tv1.MakeRootNode()
                lLoop2 = -1
                mNodes = Tv1.Nodes
            End If

            mDir = strVirtualPath
            ' Separator positions come from the adjusted copy, but keys are cut from
            ' strVirtualPath, so both strings must have their separators at the same indices.
            mDir = AdjustNetWorkDrive(mDir)
            Do
                lLoop2 = mDir.IndexOf(mDrawPicture.strTVPathSeparatorChar, lLoop2 + 1)
                ' No separator is left, so the whole path is the target. A root-level Expand
                ' happens only when the target is the first root node.
                If lLoop2 = -1 Then

                    mTarget = strVirtualPath

                    If Tv1.Nodes(0).Name.Equals(mTarget) Then
                        ' FlagSetExpandEvent and FlagExec mark a failure during expand or
                        ' selection, which makes the catch block report the missing folder instead
                        ' of the generic message.
                        FlagSetExpandEvent = True
                        mNodes(mTarget).Expand()
                        FlagSetExpandEvent = False
                    End If
                    FlagExec = True
                    ' A missing key yields Nothing here and the next member access throws, which
                    ' sends control to the desktop fallback.
                    targetCSH = mNodes(mTarget).Tag
                    m_Csh = targetCSH

                    pidlfqParent = targetCSH.PIDL
                    pidlrelParent = targetCSH.relPIDL

                    mNodes(mTarget).EnsureVisible()
                    Tv1.SelectedNode = mNodes(mTarget)
                    FlagExec = False
                    ' FlagExpand also expands the final node itself, after it has been selected.
                    If FlagExpand = True Then
                        Tv1.SelectedNode.Expand()
                    End If

                    Exit Do
                End If
                ' Example with separator "\" and path "Desktop\PC\C:": the passes expand
                ' "Desktop", then "Desktop\PC", then select "Desktop\PC\C:", descending into each
                ' node's children between passes.
                mTarget = strVirtualPath.Substring(0, lLoop2)

                FlagSetExpandEvent = True
                mNodes(mTarget).Expand()
                FlagSetExpandEvent = False
                mNodes = mNodes(mTarget).Nodes
            Loop

            ' Normal exit: the lock is released, owner-drawn text is restored and the busy flag is
            ' cleared.
            LockWindow(0)
            Tv1.EndUpdate()
            Tv1.DrawMode = TreeViewDrawMode.OwnerDrawText
            Tv1.Visible = True
            Tv1.Refresh()

            Tv1.m_TVUpdate = True
            FlagTVBusy = False

        Catch ex As Exception

            ' The window lock, update count and busy flag are released before any message box is
            ' shown.
            LockWindow(0)
            Tv1.EndUpdate()
            FlagTVBusy = False

            ' Both flags clear means the failure happened outside a node's expand or select; that
            ' message is suppressed when FlagExpandFromListItem is set.
            If FlagExec = False And FlagSetExpandEvent = False Then
                If FlagExpandFromListItem = False Then
                    MessageBox.Show(ex.Message & Space(1) & "デスクトップを表示します。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Else
                Dim lindex As Integer
                Dim strLastDirName As String

                ' Takes the last segment of the failing prefix, e.g. "A\B\C" gives index 3 and
                ' "C". With no separator, -1 + 1 = 0 gives the whole string.
                lindex = mTarget.LastIndexOf(mDrawPicture.strTVPathSeparatorChar)
                strLastDirName = mTarget.Substring(lindex + 1)
                MessageBox.Show(strSetVirtualPath, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                MessageBox.Show("フォルダツリーに、""" & strLastDirName & """フォルダが作成できなかった可能性があります。デスクトップを表示します。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Fallback: rebuild the tree and walk to the desktop folder the same way, returning
            ' its PIDLs. This walk is not guarded by the busy or expand flags.
            strVirtualPath = mDrawPicture.DeskTopFolderName

            Tv1.m_TVUpdate = False
            Tv1.BeginUpdate()
            Tv1.ClearTree()
            LockWindow(Tv1.Handle.ToInt32)

            Tv1.MakeRootNode()
            mDir = strVirtualPath
            mNodes = Tv1.Nodes
            lLoop2 = -1
            Do
                lLoop2 = mDir.IndexOf(mDrawPicture.strTVPathSeparatorChar, lLoop2 + 1)
                If lLoop2 = -1 Then
                    mTarget = mDir
                    If Tv1.Nodes(0).Name.Equals(mTarget) Then
                        mNodes(mTarget).Expand()
                    End If
                    LockWindow(0)
                    targetCSH = mNodes(mTarget).Tag
                    pidlfqParent = targetCSH.PIDL
                    pidlrelParent = targetCSH.relPIDL

                    mNodes(mTarget).EnsureVisible()

                    Tv1.EndUpdate()
                    Tv1.SelectedNode = mNodes(mTarget)
                    Exit Do
                End If
                mTarget = mDir.Substring(0, lLoop2)

                mNodes(mTarget).Expand()
                mNodes = mNodes(mTarget).Nodes
            Loop
            Tv1.m_TVUpdate = True
            FlagTVBusy = False
            Tv1.DrawMode = TreeViewDrawMode.OwnerDrawText
            Tv1.Visible = True
            Tv1.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Rows that fit in the panel, rounded up so a partly visible row counts. Example: height 500
    ''' and row pitch totalBT 120 give 4.17, so 5.
    ''' </summary>
    Private Function RetThumbNailVisibleRow() As Integer

        Dim sng As Single
        Dim lngFix As Integer
        sng = CSng(Split1.Panel2.ClientRectangle.Height / totalBT)
        If sng <> Int(sng) Then
            lngFix = CInt(Int(sng) + 1)
        Else
            lngFix = CInt(Int(sng))
        End If

        Return lngFix
    End Function
    Private Sub ArrangeScreen()

        MenuStrip1.Top = 0

        ToolStrip2.Top = MenuStrip1.Height

        ToolStrip1.Top = MenuStrip1.Height + ToolStrip2.Height
        ComboBox.Width = ToolStrip2.Width - 100

        ToolStrip1.Refresh()
        ToolStrip2.Refresh()
        ' Split1 fills the client area below the three strips and above the status strip.
        Split1.SetBounds(0, MenuStrip1.Height + ToolStrip1.Height + ToolStrip2.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - StatusStrip1.Height - MenuStrip1.Height - ToolStrip1.Height - ToolStrip2.Height)

        SpaceToolStrip.Width = Split1.Panel1.ClientRectangle.Width - SpaceToolStrip.Bounds.X

        ' FlagSplitter2 stays True while SplitterDistance is set from code.
        FlagSplitter2 = True

        ' Panel2 collapses to a 32-pixel strip when it is minimized or no width has been stored
        ' (-1). Otherwise it keeps Split2Panel2Width, measured from Split1.Panel2's width.
        If cPublicVar.m_FlagSplit2Panel2Minimized Then
            Split2.SplitterDistance = Split2.ClientRectangle.Width - 32
        Else
            If Split2Panel2Width = -1 Then
                Split2.SplitterDistance = Split2.ClientRectangle.Width - 32
            Else
                Split2.SplitterDistance = Split1.Panel2.ClientRectangle.Width - Split2Panel2Width
            End If
        End If
        FlagSplitter2 = False
        SubFavoriteFolderOnOffChange()
        ArrangePanel()

    End Sub
    ''' <summary>
    ''' PicRow is the first visible thumbnail row; only a positive value restores the previous
    ''' scroll position.
    ''' </summary>
    Private Sub ArrangePanel(Optional ByVal PicRow As Integer = 0)
        Dim i As Integer
        Dim lngOldRow As Integer
        Dim totalRow As Integer
        Dim x As Integer, y As Integer
        Dim intSetRow As Integer
        Dim g As Graphics = PicPanel.CreateGraphics()

        If cPublicVar.m_FlagSplit2Panel2Minimized = True Then
            btnWindowSize.Left = Split2.Panel2.ClientRectangle.Width - btnWindowSize.Width - 1
            btnExifCopy.Visible = False
            ListView1.Visible = False
            btnWindowSize.Image = My.Resources.ウインドウを元のサイズに戻す.ToBitmap
            ToolTip1.SetToolTip(btnWindowSize, "パネルを元のサイズに戻す")
        Else
            btnWindowSize.Image = My.Resources.ウインドウの最小化.ToBitmap
            btnWindowSize.Left = Split2.Panel2.ClientRectangle.Width - btnWindowSize.Width - 1
            ToolTip1.SetToolTip(btnWindowSize, "表示設定・画像一覧を最小化する")
            ' The copy button is hidden when its right edge would overlap the size button.
            If btnExifCopy.Left + btnExifCopy.Width > btnWindowSize.Left Then
                btnExifCopy.Visible = False
            Else
                btnExifCopy.Visible = True
            End If
            With ListView1
                ' The list sits below a 40-pixel header with columns split 3:5, e.g. width 400
                ' gives 150 and 245.
                .SetBounds(0, 40, Split2.Panel2.ClientRectangle.Width, Split2.Panel2.ClientRectangle.Height - 40)
                Dim w As Integer = .Width
                .LabelEdit = False
                .Columns.Clear()
                .Columns.Add("項目名", CInt(3 * w / 8), HorizontalAlignment.Left)
                .Columns.Add("情報", CInt(5 * w / 8 - 5), HorizontalAlignment.Left)

                .Visible = True
            End With
        End If

        ' Columns = floor((panel width − scrollbar) / (MyW + HBT)), at least 1. Example: (830 −
        ' 17) / 160 = 5.08 gives 5. With one forced column, PicPanel gets one cell plus 50 instead
        ' of the panel width.
        m_colConst = CInt(Int((Split2.Panel1.ClientRectangle.Width - VScroll1.Width) / (MyW + HBT)))
        If m_colConst < 1 Then
            m_colConst = 1
            PicPanel.Width = (MyW + HBT) * m_colConst + 50
        Else
            PicPanel.Width = Split1.Panel2.ClientRectangle.Width
        End If
        ' Ceiling division: 11 items in 5 columns gives 10 \ 5 + 1 = 3 rows. Zero items still give
        ' 1 row, because −1 \ 5 truncates to 0.
        totalRow = (intTotalKen - 1) \ m_colConst + 1
        ' Content height in pixels, including one extra row.
        intSetRow = (totalRow + 1) * totalBT
        FlagScroll = True
        With VScroll1

            lngOldRow = .Value
            .Left = Split2.Panel1.ClientRectangle.Width - .Width
            .Top = 0
            .Height = Split2.Panel1.ClientRectangle.Height
            ' The scrollbar shows only when content overflows. Maximum = overflow + LargeChange −
            ' 1, so the highest Value equals the overflow. Example: content 1200 and panel 800
            ' give Maximum 899 and top Value 899 − 500 + 1 = 400.
            If intSetRow > Split2.Panel1.ClientRectangle.Height Then
                .Visible = True
            Else
                .Visible = False
            End If
            .LargeChange = 500
            .Value = 0

            If intSetRow > Split2.Panel1.ClientRectangle.Height Then
                .Maximum = intSetRow - Split2.Panel1.ClientRectangle.Height + 500 - 1
                .Refresh()
            End If
            .BringToFront()

            ' The old value is restored only for a positive PicRow; if it is out of the new range,
            ' the value falls back to 0.
            If PicRow > 0 Then
                Try
                    .Value = lngOldRow
                Catch
                    .Value = 0
                End Try
            End If
        End With
        FlagScroll = False

        ' Visible cells = visible rows × columns, capped by total rows and then by total items.
        ' Example: 5 rows, 5 columns and 11 items give 3 × 5 = 15, capped to 11.
        i = RetThumbNailVisibleRow()

        If i >= totalRow Then
            i = totalRow
        End If

        intThumbKen = i * m_colConst

        If intThumbKen >= intTotalKen Then
            intThumbKen = intTotalKen
        End If

        m_PicRow = PicRow
        Oldm_PicRow = PicRow
        ' Placeholder frames are painted through GDI. The brush is selected, then restored and
        ' deleted, and the HDC is released before the Graphics is disposed.
        Dim lngHdc As Integer = GdiHandles.HdcFromGraphics(g)
        Dim fBrush As Integer
        Dim rBrush As Integer
        Dim myRC As mPrintPreview.RECTEx

        fBrush = mDrawPicture.CreateSolidBrush(RGB(224, 224, 224))
        rBrush = mDrawPicture.SelectObject(lngHdc, fBrush)

        For i = 0 To intThumbKen - 1
            ' Cell layout: x = column × (MyW + HBT) + HBT and y = row × totalBT + VBT, with the
            ' label edge MyLH high starting LBT below the image area. GetLabelRealIndex relies on
            ' these same formulas.
            x = i Mod m_colConst
            totalRow = i \ m_colConst
            x = x * (MyW + HBT) + HBT
            y = totalRow * totalBT + VBT
            Call mDrawPicture.SetRect(myRC, x, y, x + MyW, y + MyH)
            Call mDrawPicture.FillRect(lngHdc, myRC, fBrush)
            y = y + MyH + LBT
            Call mDrawPicture.SetRect(myRC, x, y, x + MyW, y + MyLH)
            mDrawPicture.DrawEdge(lngHdc, myRC, MaxStep, 15)
        Next
        mDrawPicture.SelectObject(lngHdc, rBrush)
        mDrawPicture.DeleteObject(fBrush)
        GdiHandles.ReleaseHdcOf(g, lngHdc)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Toggles Panel2 between the 32-pixel strip and the stored width. The first restore uses 260,
    ''' and a stored width of 31–39 (a collapsed strip) is replaced by 260. The panel is then relaid
    ''' out and the thumbnails are redrawn from the off-screen buffer.
    ''' </summary>
    Private Sub btnWindowSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindowSize.Click

        FlagSplitter2 = True

        If cPublicVar.m_FlagSplit2Panel2Minimized = True Then
            cPublicVar.m_FlagSplit2Panel2Minimized = False
            If Split2Panel2Width = -1 Then
                Split2.SplitterDistance = Split1.Panel2.ClientRectangle.Width - 260
                Split2Panel2Width = 260
            Else
                If Split2Panel2Width > 30 And Split2Panel2Width < 40 Then
                    Split2Panel2Width = 260
                End If
                Split2.SplitterDistance = Split1.Panel2.ClientRectangle.Width - Split2Panel2Width
            End If
        Else
            cPublicVar.m_FlagSplit2Panel2Minimized = True
            Split2.SplitterDistance = Split2.ClientRectangle.Width - 32
        End If
        ArrangePanel()
        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        FlagSplitter2 = False
    End Sub
    Private Sub btnExifCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExifCopy.Click
        ' An empty list returns before the clipboard is touched.
        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        With ListView1
            Dim i As Integer
            strExifInfo = ""
            For i = 0 To .Items.Count - 1
                ' Each row becomes the name, a tab, the value and CRLF. The shared strExifInfo is
                ' emptied again after copying.
                strExifInfo = strExifInfo & .Items(i).Text & vbTab & .Items(i).SubItems(1).Text & vbCrLf
            Next

        End With

        'クリップボードに文字列をコピーする
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(strExifInfo)

        strExifInfo = ""
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click
        ' Same as the copy button, but only for the selected rows.
        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        With ListView1
            Dim i As Integer
            strExifInfo = ""
            For i = 0 To .SelectedItems.Count - 1
                strExifInfo = strExifInfo & .SelectedItems(i).Text & vbTab & .SelectedItems(i).SubItems(1).Text & vbCrLf
            Next

        End With

        'クリップボードに文字列をコピーする
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(strExifInfo)

        strExifInfo = ""
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub PicPanelClear()
        ' Refresh repaints synchronously, so the Paint handler sees FlagPaint True only during
        ' this call.
        FlagPaint = True
        PicPanel.Refresh()

        FlagPaint = False
    End Sub
    ''' <summary>
    ''' Hit-tests label rectangles only, not the image area, and returns the absolute index of the
    ''' first hit or −1. Example: 5 columns, m_PicRow 2 and visible cell 3 give 3 + 2 × 5 = 13.
    ''' Cells past the last item are skipped.
    ''' </summary>
    Private Function GetLabelRealIndex(ByVal x As Integer, ByVal y As Integer) As Integer
        Dim j As Integer, k As Integer, j1 As Integer, l As Integer
        Dim myRC As mPrintPreview.RECTEx
        For j1 = 0 To intThumbKen - 1
            j = j1 Mod m_colConst
            k = j1 \ m_colConst
            j = j * (MyW + HBT) + HBT
            l = k * totalBT + MyH + LBT + VBT
            mDrawPicture.SetRect(myRC, j, l, j + MyW, l + MyLH)
            If ((j1 + m_PicRow * m_colConst) < intTotalKen) Then
                If mDrawPicture.PtInRect(myRC, x, y) <> 0 Then
                    Return j1 + m_PicRow * m_colConst
                End If
            End If
        Next
        Return -1
    End Function
    Private Function GetOtherFileNamePath(ByVal TargetDirPath As String, ByVal strFileName As String) As String
        ' Tries name(2).ext, name(3).ext and so on until no file exists, e.g. photo.jpg with
        ' photo(2).jpg present gives photo(3).jpg. TargetDirPath is joined directly, so it must
        ' end with a separator.
        Dim idx As Integer = 2
        Dim newFileName As String
        Dim newFilePath As String = String.Empty
        Dim strOnlyFileName As String = System.IO.Path.GetFileNameWithoutExtension(strFileName)
        Dim strExtentionName As String = System.IO.Path.GetExtension(strFileName)
        Do
            newFileName = strOnlyFileName & "(" & idx.ToString & ")" & strExtentionName
            If My.Computer.FileSystem.FileExists(TargetDirPath & newFileName) = False Then
                newFilePath = TargetDirPath & newFileName
                Exit Do
            End If
            idx = idx + 1
        Loop

        Return newFilePath
    End Function
End Class
