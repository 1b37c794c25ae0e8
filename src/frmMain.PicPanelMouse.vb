' Handles mouse work on the thumbnail panel: it hit-tests clicks, keeps the picture selection and
' the folder-label selection, and repaints. GetIndex gives one combined index in which the first
' intFolderKen entries are folders and the rest are pictures, so a picture number is PicIndex -
' intFolderKen. The selection lives in mDrawPicture.PicNumStorage, used 1-based, with
' SelectedTotalNum as its count; each stored value is a 0-based picture number, which is why
' strMyFile is always read at value + 1. MouseDown sets the selection for plain, Shift and right
' clicks, and MouseUp finishes plain clicks and Ctrl toggles. After each change
' ThumbNailRefreshFromOffScreen repaints the panel and StatusStripRefresh updates the five status
' fields, while FlagPaint, FlagFormLoad and FlagSplitter1/2 keep splitter moves and repaints from
' overlapping.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports ImageMagick
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Management
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.Web.WebView2.WinForms
Imports System.Diagnostics.Eventing.Reader
Imports Newtonsoft.Json
Imports System.Runtime
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills only the invalidated clip rectangle with a vertical gray-to-white gradient, so a
    ''' partial repaint starts the gradient over inside that clip. The empty check skips building
    ''' the brush, because a gradient brush cannot be made on a zero-size rectangle.
    ''' </summary>
    Private Sub PanelButton_Paint(sender As Object, e As PaintEventArgs)
        Dim m1 As LinearGradientMode
        m1 = LinearGradientMode.Vertical

        If e.ClipRectangle <> Rectangle.Empty Then
            Dim lgBrush As Brush
            lgBrush = New LinearGradientBrush(
                e.ClipRectangle,
                Color.Gray,
                Color.White, m1)
            e.Graphics.FillRectangle(lgBrush, e.ClipRectangle)
            ' The brush holds a GDI+ resource, so it is released as soon as the fill is done.
            lgBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Raised while the user drags Split1. FlagSplitter2 makes any Split2 SplitterMoved that fires
    ''' during the rearrangement return early, and Split1_SplitterMoved clears it again once
    ''' ArrangeScreen is done.
    ''' </summary>
    Private Sub Split1_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles Split1.SplitterMoving

        FlagSplitter2 = True
    End Sub
    Private Sub Split1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Split1.SplitterMoved

        ' Splitter events raised while the form is still being built are ignored until
        ' FlagFormLoad is set.
        If FlagFormLoad = False Then
            Exit Sub
        End If
        If FlagSplitter1 = True Then         'ArrangeScreen呼び出し前に非表示の処理が全部終了していること。（サイズ取得）
            Exit Sub
        End If

        'Split1(垂直分割）の大きさがユーザーによって変わった場合
        FlagPaint = True
        ' The new distance is stored before ArrangeScreen runs, so the layout is built from the
        ' user's new split.
        m_SplitterDistance = CType(sender, SplitContainer).SplitterDistance
        ArrangeScreen()
        Call ThumbNailRefreshFromOffScreen(Me.PicPanel.CreateGraphics())
        ' Clearing FlagSplitter2 here ends the suppression that Split1_SplitterMoving started.
        ' From this point, real user moves of Split2 are handled again.
        FlagSplitter2 = False
        FlagPaint = False
    End Sub

    Private Sub Split2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Split2.SplitterMoved

        If FlagFormLoad = False Then
            Exit Sub
        End If
        If FlagSplitter2 = True Then         'ArrangeScreen呼び出し前に非表示の処理が全部終了していること。（サイズ取得）
            Exit Sub
        End If

        FlagPaint = True
        ' The right panel's width is worked out as Split1.Panel2 client width minus the splitter
        ' distance. For example, 800 - 600 = 200, and since that is over 32 the minimized flag is
        ' cleared. At 20 the flag keeps whatever value it had.
        Split2Panel2Width = Split1.Panel2.ClientRectangle.Width - Split2.SplitterDistance
        If Split2Panel2Width <> -1 And Split2Panel2Width > 32 Then
            m_FlagSplit2Panel2Minimized = False
        End If
        ' Only the panels are rearranged for a Split2 move, and then the thumbnails are repainted
        ' to fit.
        Call ArrangePanel(0)
        Call ThumbNailRefreshFromOffScreen(Me.PicPanel.CreateGraphics())
        FlagPaint = False
    End Sub

    ''' <summary>
    ''' Returns the Q entry for the given index as it stands. There is no range check, so an
    ''' out-of-range index throws to the caller.
    ''' </summary>
    Public Function GetQValue(tmpIndex As Integer) As Integer

        GetQValue = Q(tmpIndex)
    End Function

    ''' <summary>
    ''' Turns a folder thumbnail index into a file-system path. Q(index) is used as the key into
    ''' colPidlFQ, the stored PIDL is read (a missing item becomes IntPtr zero), and GetPathFromPIDL
    ''' converts it. Any exception during this lookup returns an empty string.
    ''' </summary>
    Public Function GetShellFolderRealPath(tmpintFolderIndex As Integer, Optional CP As Boolean = True) As String

        Dim FolderRealPath As String

        Try
            Dim pidl As IntPtr
            Dim intPtrPidlFQ As Object
            intPtrPidlFQ = colPidlFQ.Item(Q(tmpintFolderIndex))
            pidl = If(intPtrPidlFQ Is Nothing, CType(0, IntPtr), CType(intPtrPidlFQ, IntPtr))
            FolderRealPath = mDrawPicture.GetPathFromPIDL(pidl)
        Catch
            GetShellFolderRealPath = String.Empty
            Exit Function
        End Try

        ' An empty path returns at once. This has to happen before the Substring below, which
        ' would throw on a zero-length string.
        If FolderRealPath = String.Empty Then
            GetShellFolderRealPath = String.Empty
            Exit Function
        End If
        ' With CP True (the default), a trailing separator is added, so "C:\Photos" becomes
        ' "C:\Photos\". With CP False the path comes back as it was resolved. A path that already
        ' ends in a separator, such as "C:\", is returned unchanged in both cases.
        If FolderRealPath.Substring(FolderRealPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            If CP Then
                GetShellFolderRealPath = FolderRealPath + mDrawPicture.strPathSeparatorChar
            Else
                GetShellFolderRealPath = FolderRealPath
            End If
        Else
            GetShellFolderRealPath = FolderRealPath
        End If

    End Function

    ''' <summary>
    ''' Uses the same Q and colPidlFQ lookup as GetShellFolderRealPath, but asks SHGetFileInfo for
    ''' the shell display name. The name is read out of the szDisplayName buffer with
    ''' GetStrFromBufferA, and any failure returns an empty string.
    ''' </summary>
    Public Function GetShellFolderName(tmpintFolderIndex As Integer) As String

        Dim fi As ShellDll.SHFILEINFO = Nothing
        Dim uFlags As Integer = &H208
        Dim dwAttribute As Integer = 0
        Dim pidl As IntPtr
        Dim intPtrPidlFQ As Object

        Try
            intPtrPidlFQ = colPidlFQ.Item(Q(tmpintFolderIndex))
            pidl = If(intPtrPidlFQ Is Nothing, CType(0, IntPtr), CType(intPtrPidlFQ, IntPtr))
            ShellDll.SHGetFileInfo(pidl, dwAttribute, fi, System.Runtime.InteropServices.Marshal.SizeOf(fi), uFlags)
            Return mDrawPicture.GetStrFromBufferA(fi.szDisplayName)
        Catch
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Fully clears a picture selection. It drops both selection flags, sets the count to zero,
    ''' re-enables the two map menu items and empties the attribute list. The status strip is
    ''' refreshed while the count is already zero, so it shows only the totals, and then the panel
    ''' is repainted without highlights.
    ''' </summary>
    Public Sub ThumbNailPictDeselect()

        FlagThumbnailSelected = False
        'TreeNode上でのCut&Copy後、選択をしないでサムネイルを押した場合も、フォルダー名選択を解除
        FlagFolderLabelNameSelected = False
        mDrawPicture.SelectedTotalNum = 0
        GoogleEarth表示ToolStripMenuItem.Enabled = True
        GoogleMap表示ToolStripMenuItem.Enabled = True
        '付加属性バーをクリア
        Call ListView1.Items.Clear()
        Call StatusStripRefresh(StatusStrip1)

        Using g As Graphics = Me.PicPanel.CreateGraphics()
            Call ThumbNailRefreshFromOffScreen(g)
        End Using

    End Sub

    ''' <summary>
    ''' A lighter form of ThumbNailPictDeselect. It leaves ListView1 and the map menu items as they
    ''' are, and only resets the selection state, repaints and updates the status strip.
    ''' </summary>
    Public Sub ThumbNailPictFolderDeselect()

        FlagThumbnailSelected = False
        FlagFolderLabelNameSelected = False
        mDrawPicture.SelectedTotalNum = 0
        Using g As Graphics = Me.PicPanel.CreateGraphics()
            Call ThumbNailRefreshFromOffScreen(g)
        End Using
        Call StatusStripRefresh(StatusStrip1)

    End Sub

    ''' <summary>
    ''' Only a bare drive root of exactly three characters, such as "X:\", is checked. A longer path
    ''' like "X:\Photos" returns False even when it is on a network drive.
    ''' </summary>
    Private Function IsNetWorkDrive(DrivePath As String) As Boolean

        If DrivePath = String.Empty Then
            Return False
        End If
        If (DrivePath.Length = 3) AndAlso
            (DrivePath.Substring(1).Equals(":" & mDrawPicture.strPathSeparatorChar)) Then
            Try
                ' A network drive, or a root that does not resolve (NoRootDirectory), counts as a
                ' network drive. If the drive query throws, the result is False.
                Select Case mDrawPicture.GetDriveType(DrivePath)
                    Case IO.DriveType.Network, IO.DriveType.NoRootDirectory
                        Return True
                End Select
            Catch
                Return False
            End Try
        End If

        Return False

    End Function
    ''' <summary>
    ''' Index is a 0-based picture number, and values outside 0..intFileKen-1 are ignored. The
    ''' method only moves VScroll1 when the scroll bar is visible and the picture's row lies outside
    ''' the rows currently shown.
    ''' </summary>
    Public Sub ThumbnailPicEnsureVisible(Index As Integer)

        If Index < 0 Or Index > intFileKen - 1 Then
            Exit Sub
        End If

        Dim ImageListRowContents As Integer
        Dim pColNum As Integer
        Dim PICSIZE As Integer = Me.totalBT

        ' Works out how many whole rows fit in the panel, with totalBT as the row pitch. For
        ' example, a height of 600 with a pitch of 150 gives 4 rows.
        ImageListRowContents = Int(CSng(Me.PicPanel.Height / PICSIZE))
        ' Folders come before pictures in the grid, so the folder count is added before the row is
        ' found. For example, with 2 folders and 4 columns per row (m_colConst), picture 9 becomes
        ' grid index 11, which is row 2.
        Index = Index + intFolderKen
        pColNum = Index \ m_colConst                'イメージリストピクチャー選択時の行の場所

        With Me.VScroll1
            If .Visible Then
                ' m_PicRow is treated as the first visible row. A row below the view is scrolled
                ' to the top of the view, at Value = row * pitch. That value is clamped to Maximum
                ' - LargeChange + 1, the highest value the user can reach by scrolling. For
                ' example, row 5 with pitch 150 gives 750 unless that is past the clamp.
                If pColNum > m_PicRow + ImageListRowContents - 1 Then
                    If (pColNum * PICSIZE) < (.Maximum - Me.VScroll1.LargeChange + 1) Then
                        .Value = pColNum * PICSIZE
                    Else
                        .Value = .Maximum - Me.VScroll1.LargeChange + 1
                    End If
                    Exit Sub
                End If
                ' A row above the view is scrolled so that it becomes the last visible row. For
                ' example, row 6 with 4 visible rows gives (6 - 4 + 1) * 150 = 450. Rows within
                ' the first screenful simply scroll to 0.
                If pColNum <= m_PicRow - 1 Then

                    If pColNum > ImageListRowContents - 1 Then
                        .Value = (pColNum - ImageListRowContents + 1) * PICSIZE
                    Else
                        .Value = 0
                    End If
                    Exit Sub
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Only the count is set to 1 here. The caller must already have stored the picture number in
    ''' PicNumStorage(1). The picture is scrolled into view before the repaint, so the highlight is
    ''' drawn at its new position.
    ''' </summary>
    Public Sub ThumbNailRefresh(tmpIndex As Integer)

        mDrawPicture.SelectedTotalNum = 1
        FlagThumbnailSelected = True
        Call ThumbnailPicEnsureVisible(tmpIndex)
        Call ThumbNailRefreshFromOffScreen(Me.PicPanel.CreateGraphics())
        Call StatusStripRefresh(StatusStrip1)

    End Sub
    Private Sub PicPanel_MouseDown(sender As Object, e As MouseEventArgs) Handles PicPanel.MouseDown

        Dim tmpMousebuttons As Windows.Forms.MouseButtons
        Dim tmpControlMode As Windows.Forms.Keys
        tmpMousebuttons = e.Button
        tmpControlMode = Control.ModifierKeys
        Dim i As Integer
        Dim tgx As Graphics
        ' One Graphics object serves every repaint in this handler. The Finally block disposes it
        ' on every path, including each Exit Sub inside the Try.
        tgx = Me.PicPanel.CreateGraphics()
        Try
        ' Clicks are ignored in the recycle-bin view and while a draw is in progress.
        If mDrawPicture.FlagRecycleBin = True Then
            Exit Sub
        End If

        If FlagDraw = True Then
            Exit Sub
        End If

        ' The panel's context menu is cleared on every press. A right-click then shows only the
        ' menu chosen below for the item that was hit, and shows none when no menu is chosen.
        Me.PicPanel.ContextMenuStrip = Nothing

        Dim FlagFind As Boolean
        'デスクトップの選択後（FlagPaint=FalsでPaintが走っている状態)、ピクチャサムネイルの直接クリックに対応　AND条件式から挿入
        Dim PicIndex As Integer
        PicIndex = GetIndex(e.X, e.Y)
        ' GetIndex returns -1 for empty space. The whole selection is cleared there, and a
        ' right-click offers the paste menu only when the current folder exists on disk.
        If PicIndex = -1 Then
            Call ThumbNailPictFolderDeselect()
            FlagThumbNailMouseDown = False
            mDrawPicture.SelectedTotalNum = 0
            If tmpMousebuttons = Windows.Forms.MouseButtons.Right Then
                '2020/05/14追加　ムーブメント　フォルダー直上で右クリックすると「フォルダー内にコピー」が表示される
                If My.Computer.FileSystem.DirectoryExists(mDrawPicture.mstrPath) Then
                    Me.PicPanel.ContextMenuStrip = mnuThumbNailPaste
                End If
            End If
            Exit Sub
        Else
            Dim tmpSize As Size
            Dim tmpIndex As Integer
            Dim FolderRealPath As String
            tmpIndex = intFolderKen
            ' A current folder on a CD-ROM drive marks the view as read-only for the editing
            ' commands.
            If mDrawPicture.mstrPath <> String.Empty Then
                If mDrawPicture.GetDriveType(mDrawPicture.mstrPath) = IO.DriveType.CDRom Then
                    FlagReadOnly = True
                Else
                    FlagReadOnly = False
                End If
            End If

            ' Indices 0 to intFolderKen-1 are folder entries.
            If PicIndex <= tmpIndex - 1 Then        'Check folders( Caluculate "-" ).
                FolderRealPath = GetShellFolderRealPath(PicIndex)
                ' The warning ("This folder does not exist.") appears only for a resolved,
                ' non-empty path that is not a network drive root and is missing on disk. An empty
                ' path, from a folder with no file-system path, passes through to the selection
                ' code.
                If IsNetWorkDrive(FolderRealPath) = False And
                    FolderRealPath <> String.Empty And
                    mDrawPicture.DirectoryExists(FolderRealPath, False) = False Then
                    FlagThumbNailMouseDown = False
                    MessageBox.Show("このフォルダは存在しません。",
                                    "Sky-eye",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If

                If tmpMousebuttons = Windows.Forms.MouseButtons.Left Then

                    FlagFolderLabelNameSelected = True
                    FolderLabelNameIndex = PicIndex
                    FlagThumbNailMouseDown = True
                    mDrawPicture.SelectedTotalNum = 0
                    'Single click , Rename and Copy/Cut 2013/09/10
                    If mDrawPicture.DirectoryExists(FolderRealPath, False) = True Then
                        ' The trailing separator is removed so that m_strNodePath holds a form
                        ' like "C:\Photos". Note that "C:\" becomes "C:".
                        If FolderRealPath.Substring(FolderRealPath.Length - 1, 1) = mDrawPicture.strPathSeparatorChar Then
                            FolderRealPath = FolderRealPath.Substring(0, FolderRealPath.Length - 1)
                        End If

                        mDrawPicture.m_strNodePath = FolderRealPath 'クリックした時の絶対パスをセット（goRecursive関数でセットしているが、コピー、カット等の処理は時間がラグがあり、先に処理を行う必要がある）
                        WorkIndex = PicIndex 'サムネイル内でのフォルダー名選択時は、ツリーのほうも選択状態になるから（絶対パスも記録されている値のはず）
                        FlagFolderEditFrom = FolderEditFrom.FromThumbNail
                    End If

                    ' Left-clicking a folder only marks its label. The repaint shows the mark and
                    ' the handler stops here, leaving any picture selection data untouched.
                    Call ThumbNailRefreshFromOffScreen(tgx)
                    Exit Sub

                ElseIf tmpMousebuttons = Windows.Forms.MouseButtons.Right Then

                    FlagFolderLabelNameSelected = True
                    FolderLabelNameIndex = PicIndex
                    FlagThumbNailMouseDown = True
                    'Right click
                    Call ThumbNailRefreshFromOffScreen(tgx)
                    ' The folder menu is attached only when the folder resolved to a path.
                    ' mnuFolderPath shows the path with its separator, and m_strNodePath gets the
                    ' form without it.
                    If FolderRealPath <> String.Empty Then
                        FlagFolderEditFrom = FolderEditFrom.FromThumbNail
                        WorkIndex = PicIndex
                        mnuFolderPath.Text = FolderRealPath 'クリックした時の絶対パスをセット（goRecursive関数でセットしているが、コピー、カット等の処理は時間がラグがあり、先に処理を行う必要がある）
                        mnuRegFavorite.Visible = True
                        If FolderRealPath.Substring(FolderRealPath.Length - 1, 1) = mDrawPicture.strPathSeparatorChar Then
                            FolderRealPath = FolderRealPath.Substring(0, FolderRealPath.Length - 1)
                        End If

                        mDrawPicture.m_strNodePath = FolderRealPath
                        mnuFileFolderCut2.Visible = True
                        mnuFileFolderCopy2.Visible = True
                        mnuFileFolderPaste2.Visible = True
                        Me.PicPanel.ContextMenuStrip = mnuFolderEdit
                    End If
                End If

            Else        'Check pictures
                FlagFolderLabelNameSelected = False
                ' FlagPaint stays True for the whole picture branch. It is reset either at the end
                ' of the branch or in the Control case before its early exit.
                FlagPaint = True
                FlagThumbNailMouseDown = False
                Select Case tmpMousebuttons
                    Case Windows.Forms.MouseButtons.Left

                        FlagThumbNailMouseDown = True
                        'Remember the location of the mouse when the mouse was down.
                        'Use the system size for the drag box.
                        tmpSize = SystemInformation.DragSize
                        ' The drag box is centred on the press point and sized by the system drag
                        ' size. For example, a 4x4 drag size at (100,50) gives the rectangle
                        ' (98,48,4,4). MouseUp resets it to Empty.
                        dragBox =
                            New Rectangle(e.X - tmpSize.Width \ 2,
                                          e.Y - tmpSize.Height \ 2,
                                          tmpSize.Width, tmpSize.Height)

                        Select Case tmpControlMode
                            Case Keys.None
                                If intFileKen >= 1 Then
                                    '2014/03/13　サムネイル上で未選択の写真を上でクリック時に、一瞬選択されて直下で元に戻る問題を修正
                                    For i = 1 To mDrawPicture.SelectedTotalNum
                                        If PicIndex = tmpIndex + mDrawPicture.PicNumStorage(i) Then
                                            Exit For
                                        End If
                                    Next
                                    If i = mDrawPicture.SelectedTotalNum + 1 Then
                                        mDrawPicture.SelectedTotalNum = 1
                                        mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum) = PicIndex - tmpIndex
                                        LastSelectedNum = PicIndex - tmpIndex
                                    End If

                                    If mDrawPicture.SelectedTotalNum > 0 Then
                                        FlagThumbnailSelected = True
                                    End If
                                    Call ThumbNailRefreshFromOffScreen(tgx)
                                End If
                            ' Shift-click rebuilds the selection as the inclusive range between
                            ' the anchor LastSelectedNum and the clicked picture, in ascending
                            ' order. For example, with anchor 2, clicking 5 gives {2,3,4,5} and
                            ' clicking 0 gives {0,1,2}. Clicking the anchor itself changes
                            ' nothing, and the anchor is not moved, so repeated Shift-clicks all
                            ' pivot on it.
                            Case Keys.Shift

                                If intFileKen >= 1 Then
                                    If mDrawPicture.SelectedTotalNum = 0 Then
                                        mDrawPicture.SelectedTotalNum = mDrawPicture.SelectedTotalNum + 1
                                        mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum) = PicIndex - tmpIndex
                                        LastSelectedNum = mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum)
                                    Else
                                        If PicIndex > (LastSelectedNum + tmpIndex) Then
                                            mDrawPicture.SelectedTotalNum = 0
                                            For i = LastSelectedNum To PicIndex - tmpIndex
                                                mDrawPicture.SelectedTotalNum = mDrawPicture.SelectedTotalNum + 1
                                                mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum) = i
                                            Next
                                        ElseIf PicIndex < (LastSelectedNum + tmpIndex) Then
                                            mDrawPicture.SelectedTotalNum = 0
                                            For i = PicIndex - tmpIndex To LastSelectedNum
                                                mDrawPicture.SelectedTotalNum = mDrawPicture.SelectedTotalNum + 1
                                                mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum) = i
                                            Next
                                        End If
                                    End If

                                    If mDrawPicture.SelectedTotalNum > 0 Then
                                        FlagThumbnailSelected = True
                                    End If
                                    Call ThumbNailRefreshFromOffScreen(tgx)
                                End If

                            ' Ctrl-click does nothing on press. The toggle happens in
                            ' PicPanel_MouseUp, and FlagPaint is reset here because the exit skips
                            ' the reset at the end of the branch.
                            Case Keys.Control
                                FlagPaint = False
                                Exit Sub
                        End Select
                        'Right click
                    Case Windows.Forms.MouseButtons.Right
                        If intFileKen >= 1 Then
                            ' When several pictures are selected, right-clicking one of them keeps
                            ' the group for the context menu. Right-clicking any other picture, or
                            ' clicking when at most one is selected, makes the clicked picture the
                            ' only selection.
                            If mDrawPicture.SelectedTotalNum > 1 Then
                                'If right click is on a selected picture then
                                FlagFind = False
                                For i = 1 To mDrawPicture.SelectedTotalNum
                                    If PicIndex = tmpIndex + mDrawPicture.PicNumStorage(i) Then
                                        FlagFind = True
                                        Exit For
                                    End If
                                Next
                                If Not FlagFind Then
                                    mDrawPicture.SelectedTotalNum = 1
                                    mDrawPicture.PicNumStorage(1) = PicIndex - tmpIndex
                                    LastSelectedNum = PicIndex - tmpIndex
                                    FlagThumbnailSelected = True
                                    Call ThumbNailRefreshFromOffScreen(tgx)
                                End If

                            Else '1枚以上選択時の右クリック
                                mDrawPicture.SelectedTotalNum = 1
                                mDrawPicture.PicNumStorage(1) = PicIndex - tmpIndex
                                LastSelectedNum = PicIndex - tmpIndex
                                FlagThumbnailSelected = True
                                Call ThumbNailRefreshFromOffScreen(tgx)
                            End If
                        End If

                        If mDrawPicture.SelectedTotalNum > 0 Then
                            FlagThumbnailSelected = True
                        End If
                        Dim tmpstr As String
                        ' The first selected picture's file name is used as the menu caption. The
                        ' location menu item is enabled only when cGPS.HasIDOKEIDOInfo returns
                        ' True for that file's full path.
                        tmpstr = mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1)
                        ファイル名ToolStripMenuItem.Text = tmpstr

                        '撮影位置を表示に制限を加えるコードを挿入2014/11/18
                        撮影位置を表示ToolStripMenuItem.Enabled = cGPS.HasIDOKEIDOInfo(mDrawPicture.mstrPath & tmpstr)
                        Me.PicPanel.ContextMenuStrip = Me.mnuThumbnailPopUp
                End Select
                '１件選択の場合\
                If mDrawPicture.SelectedTotalNum = 1 Then

                    mDrawPicture.ExifDataShow((mDrawPicture.mstrPath &
                                               mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1)),
                                               mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1),
                                               Me.ListView1)

                Else
                    ListView1.Items.Clear()

                End If

                ' When the image viewer is open, it is brought to the front and switched to the
                ' first selected picture.
                If FlagImageViewShow = True Then
                    With ImageView
                        .BringToFront()
                        .PicNumIndex = mDrawPicture.PicNumStorage(1) 'ひだり矢印クリックでイメージビュワー表示時に選択状態にしておく
                        .ReadFile(mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1))
                    End With
                End If
                FlagPaint = False
            End If

        End If

        Finally
            ' Runs on every exit path, including the early Exit Sub statements.
            tgx.Dispose()
        End Try

    End Sub

    Private Sub PicPanel_MouseUp(sender As Object, e As MouseEventArgs) Handles PicPanel.MouseUp

        Dim tmpControlMode As Windows.Forms.Keys
        Dim tmpMousebuttons As Windows.Forms.MouseButtons
        Dim i, t As Integer
        Dim tmpIndex, PicIndex As Integer

        tmpControlMode = Control.ModifierKeys
        tmpMousebuttons = e.Button

        Dim tgx As Graphics
        tgx = Me.PicPanel.CreateGraphics()
        Try

        tmpIndex = intFolderKen
        PicIndex = GetIndex(e.X, e.Y)
        ' A release over empty space changes nothing. The Finally block still disposes the
        ' Graphics object.
        If PicIndex = -1 Then
            Exit Sub
        End If
        ' dragBox is cleared on every release over an item, so no drag carries on after the button
        ' is up.
        dragBox = System.Drawing.Rectangle.Empty    'ドラッグしていないので、弾く
        FlagPaint = True
        If tmpMousebuttons = Windows.Forms.MouseButtons.Left Then
            Select Case tmpControlMode

                ' This completes the case deferred in MouseDown. A plain click on a picture inside
                ' a multi-selection reduces the selection to that picture. The Exit Select lines
                ' cover no pictures, at most one selected, and a click outside the selection, and
                ' in those cases the selection from MouseDown stands.
                Case Keys.None

                    If intFileKen < 1 Then
                        Exit Select
                    End If
                    If mDrawPicture.SelectedTotalNum <= 1 Then
                        Exit Select
                    End If
                    For i = 1 To mDrawPicture.SelectedTotalNum
                        If PicIndex = tmpIndex + mDrawPicture.PicNumStorage(i) Then
                            Exit For
                        End If
                    Next
                    If i > mDrawPicture.SelectedTotalNum Then
                        Exit Select
                    End If
                    mDrawPicture.SelectedTotalNum = 1
                    mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum) = PicIndex - tmpIndex
                    LastSelectedNum = PicIndex - tmpIndex
                    Call ThumbNailRefreshFromOffScreen(tgx)
                    FlagThumbnailSelected = True

                    '１件（のみ）選択の場合\
                    mDrawPicture.ExifDataShow((mDrawPicture.mstrPath &
                                               mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1)),
                                               mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1),
                                               Me.ListView1)

                Case Keys.Control

                    ' PicIndex >= tmpIndex limits the toggle to pictures, so a Ctrl-click on a
                    ' folder does nothing here.
                    If intFileKen >= 1 AndAlso PicIndex >= tmpIndex Then
                        For i = 1 To mDrawPicture.SelectedTotalNum
                            If PicIndex = tmpIndex + mDrawPicture.PicNumStorage(i) Then
                                Exit For
                            End If
                        Next
                        ' A picture that is not selected is appended and becomes the new Shift
                        ' anchor. A selected picture is removed by shifting the later slots left.
                        ' For example, with {2,5,7}, Ctrl-clicking 5 gives {2,7} with the count at
                        ' 2, and slot 3 keeps a stale value beyond the count. Ctrl-clicking 4
                        ' instead gives {2,5,7,4}.
                        If i = mDrawPicture.SelectedTotalNum + 1 Then
                            mDrawPicture.SelectedTotalNum = mDrawPicture.SelectedTotalNum + 1
                            mDrawPicture.PicNumStorage(mDrawPicture.SelectedTotalNum) = PicIndex - tmpIndex
                            LastSelectedNum = PicIndex - tmpIndex
                        Else
                            For t = i To mDrawPicture.SelectedTotalNum - 1
                                mDrawPicture.PicNumStorage(t) = mDrawPicture.PicNumStorage(t + 1)
                            Next
                            mDrawPicture.SelectedTotalNum = mDrawPicture.SelectedTotalNum - 1
                        End If


                        '１件選択の場合\
                        If mDrawPicture.SelectedTotalNum = 1 Then

                            mDrawPicture.ExifDataShow((mDrawPicture.mstrPath &
                                                       mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1)),
                                                       mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1),
                                                       Me.ListView1)

                        End If

                        If mDrawPicture.SelectedTotalNum > 0 Then
                            FlagThumbnailSelected = True
                        End If

                        Call ThumbNailRefreshFromOffScreen(tgx)
                        Call StatusStripRefresh(StatusStrip1)

                    End If
            End Select

        End If

        ' A multi-selection has no single file to describe, so the attribute list is emptied.
        If mDrawPicture.SelectedTotalNum > 1 Then
            Call ListView1.Items.Clear()
        End If
        If intFileKen >= 1 Then
            Call StatusStripRefresh(StatusStrip1)
        End If
        ' Saves a snapshot of the selection for later comparison. The whole storage array is
        ' copied, including slot 0 and any stale slots past the count, so OldSelectedTotalNum is
        ' what says how many of the entries are valid.
        OldSelectedTotalNum = mDrawPicture.SelectedTotalNum
        If mDrawPicture.GetUbound(mDrawPicture.PicNumStorage) >= 0 Then
            ReDim OldPicNumStorage(mDrawPicture.PicNumStorage.Length - 1)
            For i = 0 To OldPicNumStorage.Length - 1
                OldPicNumStorage(i) = mDrawPicture.PicNumStorage(i)
            Next
        End If
        FlagPaint = False

        If mDrawPicture.SelectedTotalNum > 0 Then
            Me.GoogleEarth表示ToolStripMenuItem.Enabled = True
            Me.GoogleMap表示ToolStripMenuItem.Enabled = True
        Else
            Me.GoogleEarth表示ToolStripMenuItem.Enabled = True
            Me.GoogleMap表示ToolStripMenuItem.Enabled = True
        End If
        ' Both map items are enabled first, and then the call on this line sets their final
        ' enabled state.
        Call GoogleEarth_GoogleMapEnabledChange()

        Finally
            tgx.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Fills five status fields: the total number of pictures, the number selected, file size,
    ''' pixel size and last write time. The last three are filled only when exactly one selected
    ''' file exists. In the recycle-bin view strMyFile already holds full paths, so mstrPath is not
    ''' added in front.
    ''' </summary>
    Public Sub StatusStripRefresh(emStatusStrip As StatusStrip)
        '付加属性バーを表示
        Dim str, strSaiKage As String
        Dim ImageFileSize As Single
        Dim ImageLength As Single

        If mDrawPicture.SelectedTotalNum > 0 Then
            If Not mDrawPicture.FlagRecycleBin Then
                strSaiKage = mDrawPicture.mstrPath & mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1)
            Else
                strSaiKage = mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(1) + 1)
            End If
            '存在チェックを追加　２０１３／０８／０４
            If IO.File.Exists(strSaiKage) = False Then
                With StatusStrip1
                    .Items(0).Text = ("全画像数：" & Space(1)) & intFileKen.ToString()
                    .Items(1).Text = ("選択画像数：" & Space(1)) & mDrawPicture.SelectedTotalNum.ToString()
                    .Items(2).Text = ("画像容量：" & Space(1)) & ""
                    .Items(3).Text = ("画像サイズ：" & Space(1)) & ""
                    .Items(4).Text = ("更新日時：" & Space(1)) & ""
                End With
                Exit Sub
            End If
            With emStatusStrip
                .Items(0).Text = ("全画像数：" & Space(1)) & intFileKen.ToString()
                If mDrawPicture.SelectedTotalNum = 1 Then
                    .Items(1).Text = ("選択画像数：" & Space(1) & "1")
                    Dim fi As New IO.FileInfo(strSaiKage)
                    ImageLength = fi.Length
                    ' Size is shown in KB with two decimals, switching to MB from 1024 KB. For
                    ' example, 51,200 bytes shows as "50.00KB", and 2,621,440 bytes is 2560 KB,
                    ' which shows as "2.50MB".
                    ImageLength = fi.Length / 1024 '一度KBに変換

                    str = (ImageLength.ToString("#####0.00")) & "KB"

                    If ImageLength >= 1024 Then
                        ImageFileSize = ImageLength / 1024

                        str = (ImageFileSize.ToString("#####0.00")) & "MB"
                    End If
                    .Items(2).Text = ("画像容量：" & Space(1)) & str

                    .Items(3).Text = ("画像サイズ：" & Space(1)) & GetPicSize(strSaiKage)
                    Dim tmpFileUpdate As Date = IO.File.GetLastWriteTime(strSaiKage)
                    .Items(4).Text = ("更新日時：" & Space(1)) & tmpFileUpdate.ToString
                Else
                    .Items(1).Text = ("選択画像数：" & Space(1)) & mDrawPicture.SelectedTotalNum.ToString()
                    .Items(2).Text = ("画像容量：" & Space(1)) & ""
                    .Items(3).Text = ("画像サイズ：" & Space(1)) & ""
                    .Items(4).Text = ("更新日時：" & Space(1)) & ""
                End If
                ' Invalidate makes the strip repaint with its new texts.
                .Invalidate()
            End With
        Else
            With StatusStrip1
                .Items(0).Text = ("全画像数：" & Space(1)) & intFileKen.ToString()
                .Items(1).Text = ("選択画像数：" & Space(1)) & mDrawPicture.SelectedTotalNum.ToString()
                .Items(2).Text = ("画像容量：" & Space(1)) & ""
                .Items(3).Text = ("画像サイズ：" & Space(1)) & ""
                .Items(4).Text = ("更新日時：" & Space(1)) & ""
            End With

        End If

    End Sub

    ''' <summary>
    ''' Returns the pixel size as "width×height", for example "4000×3000". The reader is chosen by
    ''' extension, compared case-insensitively through ToUpper. JPEG and TIFF readers signal success
    ''' with 0 and give an empty string otherwise.
    ''' </summary>
    Private Function GetPicSize(ByVal strFilePath As String) As String

        Dim ImageSize As PictureInfo
        Dim MyPicture As Bitmap = Nothing
        Dim MyFileStream As FileStream
        Dim tmpNumReturn As Integer
        Dim tpsEXT As String
        tpsEXT = Path.GetExtension(strFilePath).ToUpper()
        ' Specify a picture
        If tpsEXT = ".JPEG" Or
            tpsEXT = ".JPG" Then
            tmpNumReturn = JPGInfo(strFilePath,
                                   0,
                                   0,
                                   ImageSize)
            If tmpNumReturn = 0 Then
                GetPicSize = ImageSize.width.ToString() & "×" & ImageSize.height.ToString()
            Else
                GetPicSize = ""
            End If

        ElseIf tpsEXT = ".TIF" Or
            tpsEXT = ".TIFF" Then

            tmpNumReturn = GetTiffPicInfo(strFilePath, ImageSize, -1)
            If tmpNumReturn = 0 Then
                GetPicSize = ImageSize.width.ToString() & "×" & ImageSize.height.ToString()
            Else
                GetPicSize = String.Empty
            End If

        ElseIf tpsEXT = ".HEIC" Or
                tpsEXT = ".HEIF" Or
                tpsEXT = ".WEBP" Then
            Dim iWidth As Integer
            Dim iHeight As Integer
            ' HEIC, HEIF and WebP sizes come from mWPD.GetHEICWebPPicSize with no status check.
            ' The text is built from whatever width and height that call leaves behind.
            mWPD.GetHEICWebPPicSize(strFilePath, iWidth, iHeight)
            GetPicSize = iWidth.ToString() & "×" & iHeight.ToString()

        Else
            'Open the stream to read the bitmap.
            MyFileStream =
                 New FileStream(strFilePath,
                                FileMode.Open,
                                FileAccess.Read)
            Try
                MyPicture = New Bitmap(MyFileStream)
            Finally
                MyFileStream.Close()
            End Try

            GetPicSize = MyPicture.Width.ToString() & "×" & MyPicture.Height.ToString()
            MyPicture.Dispose()
        End If

    End Function

End Class
