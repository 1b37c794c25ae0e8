' Copies or moves dropped files into a folder with a prompt for each name clash, drives the folder
' tree's drag feedback, reselection and refresh, and exports GPS-tagged photos to a KML file that
' is opened by the program associated with it. The drag handlers accept drops only while
' FlagThumbNailMouseDown is set, and they share m_nodeHighlight and a static timer to highlight,
' scroll and expand the node under the pointer. DoRefresh checks the stored real path, clears the
' tree and calls TV1DoSelect. TV1DoSelect raises emFlagTVSelected, so AfterNodeSelect records the
' node but leaves thumbnail loading to TV1DoSelect. GoogleEarthShow runs a fixed sequence: ensure
' a selection, sort it, read GPS data, build thumbnails, write doc.kml through MakeKMLFile, then
' open it. The GPS arrays use -1 for a missing value and index items from 1.
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits Form

#Region " フォームロード "

#End Region

#Region "フォルダへコピー"
    ''' <summary>
    ''' Walks filepath and copies or moves each source that still exists into TargetFolderPath;
    ''' sources that no longer exist are skipped silently. Name clashes are settled through
    ''' m_OverWriteReturnKind. Results go back through the ByRef arguments: a renamed item gets a
    ''' new path in filepath, its flags in OverWriteblnSrc and sameFileblnSrc are cleared, and
    ''' newFileCount is raised.
    ''' </summary>
    Private Sub FileCopyWithOverWrite(ByRef filepath() As String, ByRef sameFileblnSrc() As Boolean,
                                     ByRef OverWriteblnSrc() As Boolean, ByVal TargetFolderPath As String,
                                      ByRef newFileCount As Integer, ByVal Effect As DragDropEffects)

        Dim strfile As String
        Dim strDestFile As String
        Dim kk As Integer
        Dim strCopyFile As String = ""

        Dim ub = GetUbound(filepath)

        ' The progress form is shown modeless, owned by this form, and closed after the loop; each
        ' item updates it with kk / ub, so item 3 of 4 reports 0.75.
        frmPicStatus.Show(Me)
        frmPicStatus.Refresh()

        ' Resetting to MM_OverWrite means the first clash in every call opens the prompt; an "all"
        ' answer from an earlier call is not carried over.
        m_FlagBreak = False
        emFileFolderOverWrite = EnumFileFolderOverWrite.MM_File
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite

        ' A trailing separator is added so that the file name can be appended by plain
        ' concatenation.
        Dim str As String = TargetFolderPath.Substring(TargetFolderPath.Length - 1, 1)

        If str <> strPathSeparatorChar Then
            TargetFolderPath = TargetFolderPath + strPathSeparatorChar
        End If

        ' Items start at index 1; when ub is below 1 the loop body never runs.
        For kk = 1 To ub
            strCopyFile = System.IO.Path.GetFileName(filepath(kk))      '元のファイル名
            strfile = filepath(kk)  'コピー元
            strDestFile = TargetFolderPath + strCopyFile       'コピー先

            If My.Computer.FileSystem.FileExists(strfile) Then
                If Not My.Computer.FileSystem.FileExists(strDestFile) Then
                    Try
                        ' Any effect other than Move, Copy included, copies; only Move removes the
                        ' source. A copy or move error is only shown, and the loop goes on to the
                        ' next file.
                        If Effect <> DragDropEffects.Move Then
                            My.Computer.FileSystem.CopyFile(strfile, strDestFile, True)
                        Else
                            'ファイル移動
                            My.Computer.FileSystem.MoveFile(strfile, strDestFile, True)
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Sky=eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                Else
                    ' The prompt opens only while the remembered answer applies to a single item
                    ' (MM_No or MM_OverWrite); any other value, such as MM_AllNo or MM_OtherName,
                    ' is reused for every later clash without asking. Both paths go to the dialog
                    ' through emSrcFileFolderPath and emDestFileFolderPath, and the answer is read
                    ' from m_OverWriteReturnKind after the modal dialog closes.
                    If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No Or
                        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite Then
                        emSrcFileFolderPath = strfile
                        emDestFileFolderPath = strDestFile
                        frmPicOverWrite.ShowDialog(Me)
                    End If

                    ' A skipped item has its overwrite flag cleared when the array is long enough,
                    ' and it advances the progress bar itself, because Continue For bypasses the
                    ' update at the end of the loop.
                    If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No Or
                        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_AllNo Then
                        If GetUbound(OverWriteblnSrc) >= kk Then
                            OverWriteblnSrc(kk) = False
                        End If
                        Application.DoEvents()
                        UpdateStatus(frmPicStatus.PicStatus, kk / ub)
                        Continue For
                    ElseIf m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OtherName Then
                        ' MM_OtherName swaps in a destination built by GetOtherFileNamePath;
                        ' MM_OverWrite keeps the clashing path, and the True flag below replaces
                        ' the existing file.
                        strDestFile = GetOtherFileNamePath(TargetFolderPath, strCopyFile)
                    End If
                    Try
                        If Effect <> DragDropEffects.Move Then
                            My.Computer.FileSystem.CopyFile(strfile, strDestFile, True)
                        Else
                            'ファイル移動
                            My.Computer.FileSystem.MoveFile(strfile, strDestFile, True)
                        End If
                        ' After a renamed copy or move, filepath(kk) is rebuilt from the source's
                        ' parent folder plus the new file name, so a source in C:\a renamed to
                        ' y.jpg becomes C:\a\y.jpg; the caller sees this through ByRef.
                        If m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OtherName Then
                            Dim parentFolder As String = GetParentFolderPath(strfile)
                            If parentFolder.Substring(parentFolder.Length - 1, 1) <> strPathSeparatorChar Then
                                parentFolder = parentFolder + strPathSeparatorChar
                            End If

                            filepath(kk) = parentFolder + System.IO.Path.GetFileName(strDestFile)
                            newFileCount = newFileCount + 1

                            If GetUbound(OverWriteblnSrc) >= kk Then
                                OverWriteblnSrc(kk) = False
                            End If
                            If GetUbound(sameFileblnSrc) >= kk Then
                                sameFileblnSrc(kk) = False
                            End If
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try

                End If
            End If
            ' m_FlagBreak is cleared at the start and checked only here, after an item is
            ' finished, so setting it stops the loop between files.
            If m_FlagBreak Then Exit For
            Application.DoEvents()
            UpdateStatus(frmPicStatus.PicStatus, kk / ub)
        Next

        frmPicStatus.Close()
    End Sub

#End Region

#Region "Tv1_DragEnter, Tv1_DragLeave, Tv1_DragOver"

    ''' <summary>
    ''' Only drags that started from a thumbnail (FlagThumbNailMouseDown) are accepted; any other
    ''' drag gets no drop effect.
    ''' </summary>
    Private Sub Tv1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Tv1.DragEnter
        If Not FlagThumbNailMouseDown Then
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Gives the highlighted node the tree's own colours back and forgets both clickedNode and the
    ''' highlight, so a drag that re-enters starts clean.
    ''' </summary>
    Private Sub Tv1_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv1.DragLeave
        clickedNode = Nothing
        If m_nodeHighlight IsNot Nothing Then
            m_nodeHighlight.BackColor = Tv1.BackColor
            m_nodeHighlight.ForeColor = Tv1.ForeColor
        End If
        m_nodeHighlight = Nothing
        Tv1.Refresh()
    End Sub

    Private Sub Tv1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Tv1.DragOver
        ' Static keeps startPoint across DragOver calls; it is reset whenever the highlight moves
        ' to another node or the tree expands or scrolls, so msOver measures hover time on one
        ' node.
        Static startPoint As Date = DateTime.Now
        Dim m_nodeOver As TreeNode
        Dim msOver As Integer

        If Not FlagThumbNailMouseDown Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        'Control キーが押されているかどうかを調べ、コピーか移動にする
        If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
            ' Equality with Keys.Control means Ctrl alone gives Copy, while no modifier, or Ctrl
            ' with another modifier, gives Move; when Copy is not allowed, the effect is left as
            ' it was.
            If Control.ModifierKeys = Keys.Control Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        End If

        'マウスポインタの座標からTreeNodeを取得する
        m_nodeOver = Tv1.GetNodeAt(Tv1.PointToClient(New Point(e.X, e.Y)))

        If (m_nodeOver IsNot Nothing) Then
            ' The node's Tag is cast to CShItem; a node whose PIDL has no file-system path refuses
            ' the drop.
            If GetPathFromPIDL(CType(m_nodeOver.Tag, CShItem).PIDL) = String.Empty Then
                e.Effect = DragDropEffects.None
            End If

            ' TotalMilliseconds is converted to Integer. After 1600 ms on a collapsed node, the
            ' node expands and the timer restarts; at 500 ms, hidden neighbours above and below
            ' are scrolled into view. At 1500 ms or more on an already expanded node nothing
            ' happens, because the scroll branch is an ElseIf.
            msOver = DateTime.Now.Subtract(startPoint).TotalMilliseconds
            '前回からの時間が1.5秒以上経過していたら、ノードを展開する
            If (1500 <= msOver) Then
                'ノードを展開する
                If (m_nodeOver.IsExpanded = False) Then
                    m_nodeOver.Expand()
                    startPoint = DateTime.Now
                End If
            ElseIf (300 <= msOver) Then
                '少し待つ
                If m_nodeOver.PrevVisibleNode IsNot Nothing Then
                    If Not m_nodeOver.PrevVisibleNode.IsVisible Then
                        '上のノードを表示する
                        m_nodeOver.PrevVisibleNode.EnsureVisible()
                        startPoint = DateTime.Now
                    End If
                End If
                If m_nodeOver.NextVisibleNode IsNot Nothing Then
                    If Not m_nodeOver.NextVisibleNode.IsVisible Then
                        '下のノードを表示する
                        m_nodeOver.NextVisibleNode.EnsureVisible()
                        startPoint = DateTime.Now
                    End If
                End If
            End If

            'マウスが指しているTreeNodeを強調表示する
            If m_nodeOver IsNot m_nodeHighlight Then
                ' Only one node is highlighted at a time: the previous one gets the tree colours
                ' back before the new one turns grey with white text.
                If m_nodeHighlight IsNot Nothing Then
                    '前に強調表示していたのを元に戻す
                    m_nodeHighlight.BackColor = Tv1.BackColor
                    m_nodeHighlight.ForeColor = Tv1.ForeColor
                End If
                '強調表示する
                m_nodeOver.BackColor = ToColor(RGBGrayColor)
                m_nodeOver.ForeColor = Color.White
                m_nodeHighlight = m_nodeOver
                startPoint = DateTime.Now
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the shell, through SHGetFileInfo with SHGFI_PIDL and SHGFI_DISPLAYNAME, for the display
    ''' name of a fully qualified PIDL; a zero return means failure and yields an empty string.
    ''' </summary>
    Private Function GetDisplayName( _
            ByVal pidlFQ As IntPtr _
            ) As String

        Dim sfi As New ShellDll.SHFILEINFO

        ' Get the name as it is displayed in a folder listing. That is
        ' how the name would also be displayed in a TreeView. 

        If CBool(ShellDll.SHGetFileInfo(pidlFQ, 0&, sfi, Marshal.SizeOf(sfi), _
                ShellDll.SHGFI.SHGFI_PIDL Or ShellDll.SHGFI.SHGFI_DISPLAYNAME) <> IntPtr.Zero) Then
            Return GetStrFromBufferA(sfi.szDisplayName)
        Else
            Return String.Empty
        End If

    End Function

#End Region

#Region "フォルダツリー表示更新"

    ''' <summary>
    ''' Rebuilds the tree and reloads the thumbnails of the reselected folder, without forcing
    ''' expansion.
    ''' </summary>
    Private Sub フォルダツリー表示更新ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォルダツリー表示更新ToolStripButton1.Click
        DoRefresh(True, False)
    End Sub
#End Region

#Region "最新の情報に更新"
    ''' <summary>
    ''' Moves focus to PicPanel before locking and clearing the tree, then reselects
    ''' m_TreeViewLastSelectedVirtualPath. When IsWPD is false for the current path and the
    ''' remembered real folder has vanished, the selection falls back to InitialVirtualPath and
    ''' thumbnails are reloaded even if the caller passed False.
    ''' </summary>
    Public Sub DoRefresh(ByVal blnThumbnailRefresh As Boolean, ByVal FlagExpand As Boolean)
        PicPanel.Select()
        LockWindow(Tv1.Handle.ToInt32)
        If Not IsWPD(m_Csh.Path) Then
            If m_TreeViewRealNodePath <> String.Empty Then
                If Not DirectoryExists(m_TreeViewRealNodePath, False) Then
                    m_TreeViewRealNodePath = String.Empty
                    m_TreeViewLastSelectedVirtualPath = InitialVirtualPath
                    blnThumbnailRefresh = True
                End If
            End If
        End If

        ' Clearing comes after the path check, so TV1DoSelect rebuilds the tree down to the
        ' virtual path that may just have been reset.
        Tv1.ClearcShItem()

        TV1DoSelect(m_TreeViewLastSelectedVirtualPath, blnThumbnailRefresh, FlagExpand)
    End Sub

#End Region

#Region "切り取り貼り付け"

    ''' <summary>
    ''' Selects a virtual path by calling TV1DoExpand with emFlagTVSelected raised. While the flag
    ''' is raised, AfterNodeSelect skips its own ThumbNailShow call, so thumbnails load at most
    ''' once, here, and only when blnThumbnailRefresh is True. Errors are shown in a message box and
    ''' end the call.
    ''' </summary>
    Public Sub TV1DoSelect(ByVal tmpTree1LastVirtualPath As String, Optional blnThumbnailRefresh As Boolean = False,
                           Optional FlagExpand As Boolean = False)
        Dim fp1 As IntPtr
        Dim ep1 As IntPtr

        Try
            FlagProcedureComleted = False
            emFlagTVSelected = True

            TV1DoExpand(tmpTree1LastVirtualPath, fp1, ep1, FlagExpand, False, True) 'スプリットボタンの移動の場合は展開しない

            emFlagTVSelected = False
            FlagProcedureComleted = True
            If blnThumbnailRefresh Then
                If Not FlagRecycleBin Then  'ごみ箱の場合はNoChange2の処理を行う
                    ThumbNailShow(m_TreeViewRealNodePath, m_Csh.PIDL, m_Csh.relPIDL)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub

#End Region

#Region "フォルダ階層の変更の処理"

#End Region

#Region "切り取り貼り付け、コピー貼り付け"

#End Region

#Region "ListView処理"

    ''' <summary>
    ''' Re-parents the waiting label to the form so it floats, centred, above every child control.
    ''' The centre uses / (Double), which Point converts to Integer: form width 800 and label width
    ''' 201 give 299.5, which rounds to 300.
    ''' </summary>
    Private Sub ShowlblWaiting()
        lblWaiting.Parent = Me
        lblWaiting.BringToFront()
        lblWaiting.Location = New Point((Me.ClientRectangle.Width - lblWaiting.Width) / 2, (Me.ClientRectangle.Height - lblWaiting.Height) / 2)
        lblWaiting.Visible = True
        lblWaiting.Refresh()
    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so the label disappears before the message loop runs again.
    ''' </summary>
    Private Sub HidelblWaiting()
        lblWaiting.Visible = False
        lblWaiting.Refresh()
    End Sub

    ''' <summary>
    ''' The label is shown only when forced, or when the current real path starts with two
    ''' separators, a UNC path such as \\server\share; the same label is mirrored, centred, on
    ''' frmVersion when that form is open.
    ''' </summary>
    Public Sub ShowlblConnecting(Optional ByVal FlagForceShow As Boolean = False)
        If FlagForceShow OrElse (m_TreeViewRealNodePath <> String.Empty AndAlso m_TreeViewRealNodePath.StartsWith(strPathSeparatorChar + strPathSeparatorChar)) Then
            lblConnecting.Parent = Me
            lblConnecting.BringToFront()
            lblConnecting.Location = New Point((Me.ClientRectangle.Width - lblConnecting.Width) / 2, (Me.ClientRectangle.Height - lblConnecting.Height) / 2)
            lblConnecting.Visible = True
            lblConnecting.Refresh()

            'バージョン情報にコピー
            If IsFormShown("frmVersion") Then
                frmVersion.lblConnecting.Parent = frmVersion
                frmVersion.lblConnecting.BringToFront()
                frmVersion.lblConnecting.Location = New Point((frmVersion.ClientRectangle.Width - frmVersion.lblConnecting.Width) / 2, (frmVersion.ClientRectangle.Height - frmVersion.lblConnecting.Height) / 2)
                frmVersion.lblConnecting.Visible = True
                frmVersion.lblConnecting.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides both the main label and the frmVersion copy, so it can follow ShowlblConnecting even
    ''' when that call showed nothing.
    ''' </summary>
    Public Sub HidelblConnecting()
        lblConnecting.Visible = False
        lblConnecting.Refresh()

        'バージョン情報
        If IsFormShown("frmVersion") Then
            frmVersion.lblConnecting.Visible = False
            frmVersion.lblConnecting.Refresh()
        End If

    End Sub

#End Region

#Region "Tree Control処理"

    ''' <summary> 
    ''' ドライブ名のみかをチェックするFunction 
    ''' </summary> 
    ''' <param name="strFolderPath">ドライブ名かをチェックするフォルダー・パス</param> 
    ''' <returns>True：ドライブ名 False：ドライブ名ではない</returns> 
    ''' <remarks></remarks> 
    Public Function IsNetworkHostNameDrive(ByVal strFolderPath As String) As Boolean
        Dim i As Integer

        If strFolderPath = String.Empty Then
            Return False
        End If

        ' One trailing separator is removed first, so \\server\ and \\server are treated alike;
        ' empty input has already returned False.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) = strPathSeparatorChar Then
            strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)
        End If

        If strFolderPath.StartsWith(strPathSeparatorChar + strPathSeparatorChar) Then
            ' The search starts at index 2 to skip the leading pair. \\server has no further
            ' separator and returns True, while \\server\share finds one at index 8 and returns
            ' False; local paths such as C:\ return False.
            i = strFolderPath.IndexOf(strPathSeparatorChar, 2)
            If i >= 0 Then  '\\aaa\xxxx\  だった場合は False
                Return False
            Else                'ドライブ名
                strFolderPath.Substring(2)
                Return True
            End If
        Else
            Return False
        End If
    End Function

#End Region


#Region "AfterNodeSelect"

    ''' <summary>
    ''' Handles Tv1.ExpTreeNodeSelected and is ignored until FlagFormLoad is set and while
    ''' FlagTVSelected is set. It closes any open ImageView, stores the node's CShItem in m_Csh and
    ''' its Name as the last virtual path, shows the path in the combo box, and loads thumbnails
    ''' unless TV1DoSelect is driving the selection.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal pathName As String, ByVal tmpNode As TreeNode, ByVal CSI As CShItem) Handles Tv1.ExpTreeNodeSelected
        Dim csh As CShItem
        If Not FlagFormLoad Then Exit Sub
        If FlagTVSelected Then Exit Sub

        If IsFormShown("ImageView") Then ImageView.Close()
        csh = CType(tmpNode.Tag, CShItem)

        m_Csh = csh

        m_TreeViewLastSelectedVirtualPath = tmpNode.Name
        '更新の場合、消えたフォルダが親フォルダの場合、消えたフォルダから遡って継承していき
        '消えたフォルダより子フォルダのものは、処理を行わない。

        If Not DirectoryExists(pathName, False) Then
            ' A missing folder that IsWPD accepts keeps its path for display and thumbnails but
            ' leaves m_TreeViewRealNodePath unchanged; any other missing folder clears both, so
            ' later refreshes see no real path.
            If Not IsWPD(pathName) Then
                pathName = String.Empty
                m_TreeViewRealNodePath = String.Empty
            End If
        Else
            'パス名を変数に記録
            m_TreeViewRealNodePath = pathName
        End If

        ' The combo box always ends up with exactly one entry, the current path, and that entry is
        ' selected.
        ComboBox.Items.Clear()
        ComboBox.Items.Add(pathName)
        ComboBox.SelectedIndex = 0

        ' The selection count goes back to 0 before GoogleEarth_GoogleMapEnabledChange runs.
        SelectedTotalNum = 0
        GoogleEarth_GoogleMapEnabledChange()

        If Not emFlagTVSelected Then
            ' If thumbnail loading fails while FlagFormClosed is set, End terminates the whole
            ' application at once.
            If Not ThumbNailShow(pathName, csh.PIDL, csh.relPIDL) Then
                If FlagFormClosed Then
                    End
                End If
            End If
        End If
    End Sub

#End Region

#Region "Google Earth表示"

    ''' <summary>
    ''' True as soon as any latitude from index 1 upward differs from the -1 "no GPS" marker; index
    ''' 0 is never checked, and an array with no entries above 0 yields False.
    ''' </summary>
    Public Function HasGPSInfo() As Boolean
        Dim kk As Integer
        Dim wariaribln As Boolean

        For kk = 1 To GetUbound(GPSIdo)
            If GPSIdo(kk) <> -1 Then
                wariaribln = True
                Exit For
            End If
        Next

        If wariaribln Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' When nothing is selected, frmExclamation asks first: No aborts, and any other answer selects
    ''' all thumbnails by clicking that toolbar button. Then the selection is sorted, thumbnail
    ''' sizes are set and GPS data is read, and Cancel stops there. When no photo has GPS data, the
    ''' export stops only for the MM_NoIDOKEIDO and MM_ALLHEIC results, each with its own message.
    ''' </summary>
    Public Sub GoogleEarthShow()
        If SelectedTotalNum = 0 Then
            frmExclamation.ShowDialog()
            Select Case ReturnDialog
                Case Windows.Forms.DialogResult.No
                    Exit Sub
                Case Else
                    サムネイル全選択ToolStripButton1.PerformClick()
            End Select

        End If

        ' DoEvents lets pending messages, such as repaints after the dialog and the select-all
        ' click, run before the GPS and thumbnail work.
        Application.DoEvents()
        SortPicNumStorage()  'GPSの情報取得する写真を選択順にする

        SetThumbNailSizeForMapKind(EnumShowKind.MM_GoogleEarth)

        Dim ff As EnumGPSIDOKEIDOInfoResult


        ff = GetGPSIDOKEIDOInfo(EnumShowKind.MM_GoogleEarth)
        If ff = EnumGPSIDOKEIDOInfoResult.MM_Cancel Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If Not HasGPSInfo() Then
            If ff = EnumGPSIDOKEIDOInfoResult.MM_NoIDOKEIDO Then
                Me.Cursor = Cursors.Default
                MessageBox.Show("選択写真にGPS情報がないため、地図表示できません。", "Google Earth", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf ff = EnumGPSIDOKEIDOInfoResult.MM_ALLHEIC Then
                Me.Cursor = Cursors.Default
                MessageBox.Show("HEICファイルには対応していません。", "Google Earth", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' A thumbnail failure is reported only when FlagBreak is False, so a stopped run ends
        ' without a message.
        If Not MakeGoogleEarthThumbNail() Then
            If FlagBreak = False Then
                MessageBox.Show("サムネイル画像の作成に失敗しました。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            'KMLファイル作成
            MakeKMLFile()
            Me.Cursor = Cursors.Default

            ' The KML is opened only when the registry shows an "open" command for its extension.
            ' Otherwise, or when StartDocument throws, a warning sound plays, frmWarning is shown
            ' and ReturnDialog is set to Cancel.
            If Not FindAssociatedExecutableFile(klmFilePath, "open") Then
                System.Media.SystemSounds.Exclamation.Play()
                frmWarning.ShowDialog()
                Application.DoEvents()
                ReturnDialog = Windows.Forms.DialogResult.Cancel
            Else
                'Google Earthに表示()
                Dim ps1 As New System.Diagnostics.Process
                Try
                    ps1.StartInfo.FileName = klmFilePath
                    StartDocument(ps1)
                Catch ex As Exception
                    System.Media.SystemSounds.Exclamation.Play()
                    frmWarning.ShowDialog()
                    Application.DoEvents()
                    ReturnDialog = Windows.Forms.DialogResult.Cancel
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the default value of HKEY_CLASSES_ROOT\&lt;extension&gt;, the file type name, then
    ''' checks that &lt;type&gt;\shell\&lt;extra&gt;\command exists. For doc.kml with extra "open",
    ''' both the .kml key and &lt;type&gt;\shell\open\command must be present; only the presence of
    ''' these keys decides the result.
    ''' </summary>
    Public Function FindAssociatedExecutableFile(ByVal fileName As String, ByVal extra As String) As Boolean
        Dim ext As String = System.IO.Path.GetExtension(fileName)

        Dim regClass As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(ext)

        If regClass Is Nothing Then
            Return False
        Else
            Dim typeName As String = CStr(regClass.GetValue(""))
            regClass.Close()

            Dim regApp As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(String.Format("{0}\shell\{1}\command", typeName, extra))
            If regApp Is Nothing Then
                Return False
            Else
                Dim s As String = CStr(regApp.GetValue(""))
                regApp.Close()

                Return True
            End If
        End If
    End Function

    Private Sub GoogleEarthToolStripMenuItem_Click(sender As Object, e As EventArgs)
        GoogleEarthShow()
    End Sub


    ''' <summary>
    ''' Builds &lt;AppData&gt;\Sky-eye\Google_Earth with no trailing separator and creates it if
    ''' missing. If it exists, every file directly inside it is deleted, with failures ignored;
    ''' GetFiles is not recursive, so the images subfolder and its thumbnails survive.
    ''' </summary>
    Private Function GetGoogleEarthFolderPath() As String
        GetGoogleEarthFolderPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) 'ユーザーのアプリケーションデータフォルダ
        If GetGoogleEarthFolderPath.Substring(GetGoogleEarthFolderPath.Length - 1, 1) <> strPathSeparatorChar Then GetGoogleEarthFolderPath += strPathSeparatorChar

        GetGoogleEarthFolderPath += "Sky-eye" + strPathSeparatorChar + "Google_Earth"

        If Not IO.Directory.Exists(GetGoogleEarthFolderPath) Then
            'フォルダが存在しない場合
            IO.Directory.CreateDirectory(GetGoogleEarthFolderPath)
        Else
            Dim n As String = Nothing

            For Each n In System.IO.Directory.GetFiles(GetGoogleEarthFolderPath, "*.*")
                Try
                    System.IO.File.Delete(n)
                Catch
                End Try
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns False without writing when GetUbound(GPSIdo) is -1, since that is the function's
    ''' default value. Otherwise it sets klmFilePath and assembles doc.kml from resource templates
    ''' in this order: PreText, one Icon block per located photo, PreFolder, one PlaceMark block per
    ''' located photo, then EndFolder. Template lines are patched at fixed indices after splitting
    ''' on CRLF, so editing a resource means updating these indices.
    ''' </summary>
    Private Function MakeKMLFile() As Boolean
        Dim GoogleEarthPath As String
        Dim SplitText() As String = Nothing
        Dim strGoogleEarth As String
        Dim strKMLString As String
        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim thisPicWidth As Integer
        Dim thisPicHeight As Integer
        Dim PicTitle As String

        If GetUbound(GPSIdo) = -1 Then Exit Function
        'ユーザーのアプリケーションデータフォルダにGoogle_Earthフォルダがなければ作成

        GoogleEarthPath = GetGoogleEarthFolderPath()
        ' The folder path comes back without a trailing separator, so one is added here before the
        ' file and image names.
        If GoogleEarthPath.Substring(GoogleEarthPath.Length - 1, 1) <> strPathSeparatorChar Then GoogleEarthPath += strPathSeparatorChar

        klmFilePath = GoogleEarthPath + "doc.kml"
        'KMLファイル作成。
        Dim encoding2 As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim yy As Integer
        Dim mm As Integer
        Dim dd As Integer
        Dim hh As Integer
        Dim nn As Integer
        Dim ss As Integer

        Dim ff As Integer

        strKMLString = My.Resources.PreText + vbCrLf


        For ff = 1 To GetUbound(GPSIdo)
            ' A photo is included only when both latitude and longitude differ from -1. ff still
            ' advances over skipped photos, so IDs and image numbers keep ff's position. Image
            ' files are numbered from 0, so ff = 1 uses image0_roll, and its PICID becomes sixteen
            ' zero-padded digits, 0000000000000001.
            If GPSIdo(ff) <> -1 And GPSKeido(ff) <> -1 Then
                strGoogleEarth = My.Resources.Icon
                SplitText = Split(strGoogleEarth, vbCrLf)
                SplitText(3) = SplitText(3).Replace("画像パス", "./images/image" + (ff - 1).ToString + "_roll" + emrollExt)
                SplitText(FavoriteHeaderHeight) = SplitText(FavoriteHeaderHeight).Replace("画像パス", "./images/image" + (ff - 1).ToString + "_roll" + emrollExt)
                SplitText(0) = SplitText(0).Replace("PICID", String.Format("{0:D16}", ff))
                SplitText(13) = SplitText(13).Replace("PICID", String.Format("{0:D16}", ff))
                SplitText(24) = SplitText(24).Replace("PICID", String.Format("{0:D16}", ff))
                SplitText(27) = SplitText(27).Replace("PICID", String.Format("{0:D16}", ff))
                SplitText(31) = SplitText(31).Replace("PICID", String.Format("{0:D16}", ff))
                strGoogleEarth = Join(SplitText, vbCrLf)

                strKMLString = strKMLString + vbCrLf + strGoogleEarth + vbCrLf
            End If
        Next

        '現在の日付時刻を取得する
        Dim dt As Date = Now

        yy = Year(dt)
        mm = Month(dt)
        dd = DateAndTime.Day(dt)

        hh = Hour(dt)
        nn = Minute(dt)
        ss = Second(dt)

        strGoogleEarth = My.Resources.PreFolder
        SplitText = Split(strGoogleEarth, vbCrLf)
        ' Dates and times are built from unpadded numbers, so a single-digit month, hour or minute
        ' stays one digit.
        SplitText(1) = SplitText(1).Replace("現在日時", yy.ToString + "年" + mm.ToString + "月" + dd.ToString + "日")

        ' The folder name is the parent directory of the first file, strMyFile(1); & becomes the
        ' full-width ＆ so that no bare ampersand reaches the XML text.
        Dim ttpathname As String = Directory.GetParent(mstrPath + strMyFile(1)).Name   '最後が￥マークが付いている
        ttpathname = ttpathname.Replace("&", "＆")
        SplitText(2) = SplitText(2).Replace("フォルダ名", ttpathname)

        SplitText(5) = SplitText(5).Replace("現在年月日時刻", yy.ToString + "年" + mm.ToString + "月" + dd.ToString + "日" + hh.ToString + ":" + nn.ToString + ":" + ss.ToString)

        strGoogleEarth = Join(SplitText, vbCrLf)
        strKMLString = strKMLString + vbCrLf + strGoogleEarth

        For ff = 1 To GetUbound(GPSIdo)
            If GPSIdo(ff) <> -1 And GPSKeido(ff) <> -1 Then
                strGoogleEarth = My.Resources.PlaceMark
                SplitText = Split(strGoogleEarth, vbCrLf)

                ' PicNumStorage(ff) plus 1 picks the file name in strMyFile for this GPS entry,
                ' with the same ampersand replacement as the folder name.
                PicTitle = strMyFile(PicNumStorage(ff) + 1)
                PicTitle = PicTitle.Replace("&", "＆")
                SplitText(1) = SplitText(1).Replace("ファイル名", PicTitle)

                ' The display size keeps the saved thumbnail's aspect ratio within
                ' m_ThumbLargeSizeEx. A 400x300 thumbnail with a bound width of 200 gets a height
                ' of 200*300/400 = 150, while square or portrait images take the bound height
                ' instead.
                GetPicSizeLong(GoogleEarthPath + "images" + strPathSeparatorChar + "image" + (ff - 1).ToString + "_thumb" + emthumbExt, PicWidth, PicHeight)
                If PicWidth > PicHeight Then
                    thisPicWidth = m_ThumbLargeSizeEx.Width
                    thisPicHeight = (thisPicWidth * PicHeight) / PicWidth
                Else
                    thisPicHeight = m_ThumbLargeSizeEx.Height
                    thisPicWidth = (thisPicHeight * PicWidth) / PicHeight
                End If
                SplitText(5) = SplitText(5).Replace("幅", thisPicWidth.ToString)

                SplitText(8) = SplitText(8).Replace("画像パス", "./images/image" + (ff - 1).ToString + "_thumb" + emthumbExt)
                SplitText(8) = SplitText(8).Replace("幅", thisPicWidth.ToString)
                SplitText(8) = SplitText(8).Replace("高さ", thisPicHeight.ToString)
                SplitText(19) = SplitText(19).Replace("撮影日時", m_PictureDateArray(ff))
                ' Template index 24 gets formatted coordinates and the direction in 度, or なし when
                ' GPSDirection is -1; indices 30 and 33 take the raw decimal values.
                SplitText(24) = SplitText(24).Replace("#緯度#", GetIDOFormat(GPSIdo(ff)))
                SplitText(24) = SplitText(24).Replace("#経度#", GetKEIDOFormat(GPSKeido(ff)))
                If GPSDirection(ff) <> -1 Then SplitText(24) = SplitText(24).Replace("#方向角#", (GPSDirection(ff)).ToString + "度") Else SplitText(24) = SplitText(24).Replace("#方向角#", "なし")
                SplitText(30) = SplitText(30).Replace("#緯度#", GPSIdo(ff).ToString)
                SplitText(30) = SplitText(30).Replace("#経度#", GPSKeido(ff).ToString)
                SplitText(33) = SplitText(33).Replace("#緯度#", GPSIdo(ff).ToString)
                SplitText(33) = SplitText(33).Replace("#経度#", GPSKeido(ff).ToString)
                SplitText(31) = SplitText(31).Replace("PICID", String.Format("{0:D16}", ff))
                strGoogleEarth = Join(SplitText, vbCrLf)

                strKMLString = strKMLString + vbCrLf + strGoogleEarth
            End If
        Next

        strGoogleEarth = My.Resources.EndFolder
        strKMLString = strKMLString + vbCrLf + strGoogleEarth

        ' The whole text is written in one call as UTF-8, replacing any existing doc.kml; a write
        ' error is shown and makes the function return False.
        Try
            'ファイル書き込み(UTF-8で書き込み)
            IO.File.WriteAllText(klmFilePath, strKMLString, encoding2)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Deletes the files directly inside &lt;AppData&gt;\Sky-eye\Google_Earth\images and ignores
    ''' any that fail; if the folder is absent it does nothing, and unlike GetGoogleEarthFolderPath
    ''' it never creates the folder.
    ''' </summary>
    Private Sub DeleteGoogle_EarthImageFile()
        'ユーザーのアプリケーションデータフォルダのimagesフォルダにあるファイルを削除
        Dim GoogleEarthPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) 'ユーザーのアプリケーションデータフォルダ

        If GoogleEarthPath.Substring(GoogleEarthPath.Length - 1, 1) <> strPathSeparatorChar Then GoogleEarthPath += strPathSeparatorChar
        GoogleEarthPath += "Sky-eye" + strPathSeparatorChar + "Google_Earth" + strPathSeparatorChar + "images"

        If Not System.IO.Directory.Exists(GoogleEarthPath) Then
            Exit Sub
        Else
            Dim n As String = Nothing

            For Each n In System.IO.Directory.GetFiles(GoogleEarthPath, "*.*")
                Try
                    System.IO.File.Delete(n)
                Catch
                End Try
            Next
        End If
    End Sub

#End Region

End Class
