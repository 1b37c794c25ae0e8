' Implements the main form's file and folder clipboard work, the context menus that drive it, the
' favorite-folder menu actions, a few map menu shortcuts, and removal of a folder's cached
' thumbnail file. Cut and copy put full paths on the clipboard as a FileDrop list, tagged with a
' "Preferred DropEffect" stream. FileFolderPaste reads both back, splits the paths into image
' files and folders with CheckAppFileKind, and sends them to DragDropPictureShow,
' CopyMoveToOtherFolder or ThumbNailFolderPaste. On name clashes, the copy and folder loops share
' overwrite state with frmPicOverWrite through emSrcFileFolderPath, emDestFileFolderPath and
' cPublicVar.m_OverWriteReturnKind.
Imports Sky_eye.mDrawPicture
Imports Sky_eye.mWPD
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the favorite-folder area off: clears the on/off flag, hides the list and its message
    ''' panel, unchecks the toggle and collapses Split4's first panel, so all four stay in step.
    ''' </summary>
    Private Sub mnuFavoriteEdit0_Click(sender As Object, e As EventArgs) Handles mnuFavoriteEdit0.Click
        m_FlagFavoriteOnOff = False
        ListFavorite.Visible = False
        PanelMessage3.Visible = False
        FavoriteFolderOnOff.Checked = False
        Split4.Panel1Collapsed = True
    End Sub

    ''' <summary>
    ''' Registers the favorite from the m_Favorite* fields, marking the origin as the tree view.
    ''' </summary>
    Private Sub mnuFavoriteEdit2_Click(sender As Object, e As EventArgs) Handles mnuFavoriteEdit2.Click
        RegisterToFavorite(ListFavorite, PanelMessage3, m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView1)
    End Sub

    ''' <summary>
    ''' Opens favorite-folder editing with the same m_Favorite* fields, plus lblMessage3 for
    ''' feedback.
    ''' </summary>
    Private Sub mnuFavoriteEdit3_Click(sender As Object, e As EventArgs) Handles mnuFavoriteEdit3.Click
        ShowFavoriteFolderEdit(ListFavorite, PanelMessage3, lblMessage3, m_FavoriteintKen, m_FavoriteRealPath, m_FavoriteVirtualPath, m_FavoriteRegName, FolderEditFrom.FromTreeView1)
    End Sub

    Private Sub GPXデータの表示ToolStripButton1_Click(sender As Object, e As EventArgs) Handles GPXデータの表示ToolStripButton1.Click

        ' Search mode is cleared before the settings dialog so that only the GPX branch below
        ' turns it back on.
        cGPXData.m_FlagGPXSearchMode = False

        ' The outcome is read afterwards from ReturnDialog, which this handler expects the
        ' settings dialog to leave behind.
        frmGPXSetting.ShowDialog(Me)

        Application.DoEvents()

        'frmGPXSetting より戻ってきた場合
        If ReturnDialog = DialogResult.Retry Then
            ' Retry is consumed and reset to No, so no map is opened for it.
            ReturnDialog = DialogResult.No

        ElseIf ReturnDialog = DialogResult.OK Then

            If cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPX Then

                ' A failed GPX read only warns; the map dialog still opens, in search mode.
                If Not cGPXData.GetGPXData Then
                    MessageBox.Show("GPXファイルの読み込みに失敗しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                cGPXData.m_FlagGPXSearchMode = True
                frmGoogleMap.ShowDialog(Me)
            Else    'カタログデータの場合
                ' Catalog data needs at least two selected photos before the map opens; one or
                ' none only shows a warning.
                If SelectedTotalNum >= 2 Then
                    frmGoogleMap.ShowDialog(Me)
                Else
                    MessageBox.Show("2個以上の写真を選択して下さい。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If

    End Sub

    Private Sub mnuRefresh_Click(sender As Object, e As EventArgs) Handles mnuRefresh.Click
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Deletes this folder's cached thumbnail file with no messages, then runs the normal refresh.
    ''' </summary>
    Private Sub mnuPerfectRefresh_Click(sender As Object, e As EventArgs) Handles mnuPerfectRefresh.Click
        DeleteThisCatalogFile(False)
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Finds the current folder in the thumbnail catalog table and sends its numbered cache file to
    ''' the recycle bin. When FlagShowMessage is False every outcome, including errors, passes
    ''' silently.
    ''' </summary>
    Private Sub DeleteThisCatalogFile(ByVal FlagShowMessage As Boolean)

        Dim strPath As String
        Dim fs As System.IO.StreamReader = Nothing
        Dim FolderName As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim strCatalogTable As String
        Dim strThumbFolderPath As String
        Dim CatalogNum As Integer
        Dim ReadFolderPath As String
        Dim DeleteCatalogNum As Integer = -1
        Dim CacheFolderPath As String
        Dim strFolderPath As String

        ' Ensures a trailing separator so the folder names below can be appended directly.
        If FolderName.Substring(FolderName.Length - 1, 1) <> strPathSeparatorChar Then
            FolderName = FolderName & strPathSeparatorChar
        End If

        '"C:\Users\zzzzzzzzzz\AppData\Roaming\Sky-eye\Thumb" を作成
        CacheFolderPath = FolderName & "Sky-eye" & strPathSeparatorChar
        strThumbFolderPath = CacheFolderPath & "Thumb" & strPathSeparatorChar

        ' The table sits in the Sky-eye\Thumb folder under the roaming application data folder.
        strCatalogTable = strThumbFolderPath & "CatalogTable.lst"

        '存在しない場合
        If My.Computer.FileSystem.FileExists(strCatalogTable) = False Then
            If FlagShowMessage Then
                MessageBox.Show("一時ファイルリストがありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Exit Sub
        End If

        '一覧表の中から現在のフォルダの番号を取得する
        strFolderPath = mDrawPicture.mstrPath

        Try
            ' The table is read as Shift-JIS text.
            fs = New System.IO.StreamReader(strCatalogTable, System.Text.Encoding.GetEncoding("shift_jis"))

            ' Records are line pairs, a catalog number then a folder path. A number line that
            ' cannot convert to Integer throws and ends the method through the Catch.
            While (fs.Peek() > -1)

                '読み込む
                CatalogNum = fs.ReadLine()

                ReadFolderPath = fs.ReadLine
                ' An empty path line is skipped. Other paths get a trailing separator so they
                ' compare in the same form as mstrPath.
                If ReadFolderPath <> String.Empty Then
                    If ReadFolderPath.Substring(ReadFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
                        ReadFolderPath = ReadFolderPath & strPathSeparatorChar
                    End If

                    ' The match ignores case; the first matching record wins.
                    If ReadFolderPath.ToLower = strFolderPath.ToLower Then
                        DeleteCatalogNum = CatalogNum
                        Exit While
                    End If
                End If
            End While

            '閉じる
            fs.Close()
            fs = Nothing

        Catch objError As Exception
            '閉じる
            If fs IsNot Nothing Then
                fs.Close()
                fs = Nothing
            End If

            If FlagShowMessage Then
                MessageBox.Show(objError.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Exit Sub
        End Try

        ' Only numbers of 1 or more are used; DeleteCatalogNum stays -1 when no record matches.
        If DeleteCatalogNum >= 1 Then
            ' The name is the number padded to seven digits, e.g. 42 gives "0000042.phm".
            strPath = strThumbFolderPath & String.Format("{0:D7}", DeleteCatalogNum) & ".phm"

            Try
                If My.Computer.FileSystem.FileExists(strPath) Then
                    ' Goes to the recycle bin, and only error dialogs are shown.
                    Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(strPath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                    If FlagShowMessage Then
                        MessageBox.Show("このフォルダの一時ファイルを削除しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    If FlagShowMessage Then
                        MessageBox.Show("一時ファイルがありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

            Catch objError As Exception
                If FlagShowMessage Then
                    MessageBox.Show(objError.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' The selected tree node's path decides whether rename, cut and paste are offered.
    ''' </summary>
    Private Sub mnuThumbnailPopUp_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuThumbnailPopUp.Opening
        Dim IsWPD As Boolean = mWPD.IsWPD(CType(Tv1.SelectedNode.Tag, CShItem).Path)

        名前の変更ToolStripMenuItem.Enabled = Not IsWPD

        'ペーストメニューの書き換え
        MenuItemEnabledChange(mnuFileFolderPaste)

        If IsWPD Then
            mnuFileFolderCut.Enabled = False
            mnuFileFolderPaste.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Cuts the single folder the folder menu targets, chosen by FlagFolderEditFrom, then clears
    ''' clickedNode and redraws the tree.
    ''' </summary>
    Private Sub mnuFileFolderCut2_Click(sender As Object, e As EventArgs) Handles mnuFileFolderCut2.Click
        Dim TargetFolderPath As String
        TargetFolderPath = GetTargetFolderPath(FlagFolderEditFrom)

        Dim arg(0) As String
        arg(0) = TargetFolderPath
        SetClipBoard(arg, DragDropEffects.Move)

        clickedNode = Nothing
        Tv1.Refresh()
    End Sub

    ''' <summary>
    ''' Copies the targeted folder to the clipboard the same way as the cut above, but marked as a
    ''' copy.
    ''' </summary>
    Private Sub mnuFileFolderCopy2_Click(sender As Object, e As EventArgs) Handles mnuFileFolderCopy2.Click
        Dim TargetFolderPath As String
        TargetFolderPath = GetTargetFolderPath(FlagFolderEditFrom)

        Dim arg(0) As String
        arg(0) = TargetFolderPath
        SetClipBoard(arg, DragDropEffects.Copy)

        clickedNode = Nothing
        Tv1.Refresh()
    End Sub

    ''' <summary>
    ''' Pastes clipboard items into the targeted folder rather than the displayed one.
    ''' </summary>
    Private Sub mnuFileFolderPaste2_Click(sender As Object, e As EventArgs) Handles mnuFileFolderPaste2.Click
        Dim TargetFolderPath As String
        TargetFolderPath = GetTargetFolderPath(FlagFolderEditFrom)

        FileFolderPaste(TargetFolderPath)

        clickedNode = Nothing
        Tv1.Refresh()
    End Sub

    ''' <summary>
    ''' Resolves which folder a folder-menu command acts on. For either thumbnail origin it is
    ''' mstrPath plus the labelled thumbnail name. For the tree it is the right-clicked node's path.
    ''' Any other origin gives an empty string.
    ''' </summary>
    Private Function GetTargetFolderPath(ByVal tmpFlagFolderEditFrom As FolderEditFrom) As String

        Dim TargetFolderPath As String = String.Empty

        If tmpFlagFolderEditFrom = FolderEditFrom.FromThumbNail _
            Or tmpFlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then

            Dim tmpFolderName As String
            tmpFolderName = String.Empty

            ' An index past the ThumbFileName bound leaves the name empty, so the result is
            ' mstrPath itself.
            If FolderLabelNameIndex <= GetUbound(ThumbFileName) Then
                tmpFolderName = ThumbFileName(FolderLabelNameIndex)
            End If

            TargetFolderPath = mstrPath & tmpFolderName

        ElseIf tmpFlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then

            Dim MouseClickedNode As TreeNode
            MouseClickedNode = RightButtonClickedNode
            ' With no right-clicked node the result is empty.
            If MouseClickedNode Is Nothing Then
                Return String.Empty
            End If

            Dim cs As CShItem

            cs = CType(MouseClickedNode.Tag, CShItem)

            Dim pidl As IntPtr
            If Not cs Is Nothing Then
                pidl = cs.PIDL
            End If

            ' The path comes from the CShItem's PIDL; when the tag holds no CShItem, pidl keeps
            ' its default value.
            TargetFolderPath = GetPathFromPIDL(pidl)

        End If

        Return TargetFolderPath

    End Function

    ''' <summary>
    ''' Prepares the folder menu: delete follows IsWPD for tree targets, and cut, copy and paste
    ''' need the target folder to exist on disk.
    ''' </summary>
    Private Sub mnuFolderEdit_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuFolderEdit.Opening

        If Not RightButtonClickedNode Is Nothing Then

            Dim IsWPD As Boolean = mWPD.IsWPD(CType(RightButtonClickedNode.Tag, CShItem).Path)

            If FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then mnuFolderDelete.Enabled = Not IsWPD

        End If

        Dim FolderExists As Boolean = True
        Dim TargetFolderPath As String

        ' Rebuilds the target path as GetTargetFolderPath does, here also checking that the
        ' directory exists.
        If FlagFolderEditFrom = FolderEditFrom.FromThumbNail _
            Or FlagFolderEditFrom = FolderEditFrom.FromListThumbNail Then

            Dim tmpFolderName As String
            tmpFolderName = String.Empty

            If FolderLabelNameIndex <= GetUbound(ThumbFileName) Then
                tmpFolderName = ThumbFileName(FolderLabelNameIndex)
            End If

            TargetFolderPath = mstrPath & tmpFolderName

            If My.Computer.FileSystem.DirectoryExists(TargetFolderPath) = False Then
                FolderExists = False
            End If

        ElseIf FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then

            Dim MouseClickedNode As TreeNode
            MouseClickedNode = RightButtonClickedNode
            ' No right-clicked tree node counts as a missing folder.
            If MouseClickedNode Is Nothing Then
                FolderExists = False
            Else

                Dim cs As CShItem

                cs = CType(MouseClickedNode.Tag, CShItem)

                Dim pidl As IntPtr
                If Not cs Is Nothing Then
                    pidl = cs.PIDL
                End If

                TargetFolderPath = GetPathFromPIDL(pidl)

                If My.Computer.FileSystem.DirectoryExists(TargetFolderPath) = False Then
                    FolderExists = False
                End If

            End If

        End If

        'ペーストメニューの書き換え
        MenuItemEnabledChange(mnuFileFolderPaste2)

        mnuFileFolderCut2.Enabled = FolderExists
        mnuFileFolderCopy2.Enabled = FolderExists
        If FolderExists = False Then
            mnuFileFolderPaste2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Enables the given paste item only when the clipboard holds a FileDrop with at least one file
    ''' or folder that CheckAppFileKind accepts. The label names what would be pasted.
    ''' </summary>
    Private Sub MenuItemEnabledChange(ByVal sender As System.Windows.Forms.ToolStripMenuItem)

        Dim FileCount As Integer = 0
        Dim FolderCount As Integer = 0
        Dim MenuString As String = "貼り付け"
        Dim data As System.Windows.Forms.IDataObject = Clipboard.GetDataObject()

        If Not data Is Nothing Then
            If data.GetDataPresent(DataFormats.FileDrop) Then

                Dim files() As String
                files = CType(data.GetData(DataFormats.FileDrop), String())

                Dim arrayFiles() As String = Nothing
                Dim arrayFolders() As String = Nothing

                CheckAppFileKind(files, arrayFiles, arrayFolders)
                ' Counts are upper bound plus one, so an array whose bound is -1 counts as zero.
                FileCount = GetUbound(arrayFiles) + 1
                FolderCount = GetUbound(arrayFolders) + 1

                ' Files and folders give the combined label, and each alone gives its own label.
                ' With neither, the plain label stays and the item is disabled.
                If FileCount >= 1 And FolderCount >= 1 Then
                    MenuString = "画像ファイル・フォルダ貼り付け"
                ElseIf FileCount >= 1 Then
                    MenuString = "画像ファイル貼り付け"
                ElseIf FolderCount >= 1 Then
                    MenuString = "フォルダ貼り付け"
                End If

            End If
        End If

        If FileCount >= 1 Or FolderCount >= 1 Then
            sender.Enabled = True
        Else
            sender.Enabled = False
        End If

        sender.Text = MenuString
    End Sub

    ''' <summary>
    ''' Copies or moves each file into TargetDirPath, asking frmPicOverWrite on name clashes. Any
    ''' Effect other than Move copies.
    ''' </summary>
    Private Sub CopyMoveToOtherFolder(ByVal files() As String, ByVal TargetDirPath As String, ByVal Effect As DragDropEffects)

        Dim PicStatusShowedFlag As Boolean = False
        Dim intCommandType As Integer = GetUbound(files) + 1

        Try
            ' The separator is added so the file name can be appended directly.
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> strPathSeparatorChar Then
                TargetDirPath = TargetDirPath & strPathSeparatorChar
            End If

            ' The progress form opens only when the file count reaches MaxStep. Progress is i
            ' divided by the file count, e.g. file 5 of 20 gives 0.25.
            If intCommandType >= MaxStep Then
                PicStatusShowedFlag = True
            Else
                PicStatusShowedFlag = False
            End If

            If PicStatusShowedFlag Then
                cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_ThumbnailPicCopy

                frmPicStatus.Show(Me)
                frmPicStatus.Refresh()
                Application.DoEvents()
            End If

            ' Tells the overwrite dialog it is dealing with files.
            emFileFolderOverWrite = EnumFileFolderOverWrite.MM_File

            ' Starting at MM_OverWrite means the first clash always shows the dialog.
            cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_OverWrite

            ' m_FlagBreak is cleared here and checked after each file, so setting it stops the
            ' loop early.
            cPublicVar.m_FlagBreak = False

            Me.Cursor = Cursors.WaitCursor

            Dim ff As String
            Dim NewPicName As String
            Dim FileName As String
            Dim i As Integer
            For i = 0 To GetUbound(files)
                ff = files(i)

                'フルパスがはいっている
                FileName = Path.GetFileName(ff)
                NewPicName = TargetDirPath & FileName

                ' The first attempt never overwrites; an existing target makes it throw and sends
                ' the file to the clash handling below.
                Try
                    If Effect <> DragDropEffects.Move Then
                        My.Computer.FileSystem.CopyFile(ff, NewPicName)
                    Else
                        My.Computer.FileSystem.MoveFile(ff, NewPicName)
                    End If

                Catch objError As Exception

                    If My.Computer.FileSystem.FileExists(NewPicName) Then

                        ' The dialog is shown again only while the last answer was a single-file
                        ' one (MM_No or MM_OverWrite); any other stored answer applies to the rest
                        ' without asking.
                        If cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_No _
                            Or cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_OverWrite Then

                            emSrcFileFolderPath = ff
                            emDestFileFolderPath = NewPicName

                            frmPicOverWrite.ShowDialog(Me)
                            Application.DoEvents()

                        End If

                        ' No and AllNo skip this file but still advance the progress bar.
                        If cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_No _
                            Or cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_AllNo Then

                            If PicStatusShowedFlag Then
                                Application.DoEvents()
                                cPublicVar.UpdateStatus(frmPicStatus.PicStatus, CSng(i) / intCommandType)
                            End If

                            Continue For
                        Else
                            ' Any other answer repeats the operation with overwrite allowed.
                            If Effect <> DragDropEffects.Move Then
                                My.Computer.FileSystem.CopyFile(ff, NewPicName, True)
                            Else
                                My.Computer.FileSystem.MoveFile(ff, NewPicName, True)
                            End If
                        End If

                    Else
                        ' A failure with no existing target is not a clash: it is reported and
                        ' ends the whole batch.
                        MessageBox.Show(objError.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit For
                    End If
                End Try


                If cPublicVar.m_FlagBreak = True Then
                    Exit For
                End If

                If PicStatusShowedFlag Then
                    Application.DoEvents()
                    ' Progress uses the 0-based index, so 20 files report 19/20 after the last
                    ' one.
                    cPublicVar.UpdateStatus(frmPicStatus.PicStatus, CSng(i) / intCommandType)
                End If

            Next i

            ' The status form is closed only if open, since small batches never showed it.
            If IsFormShown("frmPicStatus") Then
                frmPicStatus.Close()
            End If

            Me.Cursor = Cursors.Default

            PicPanel.Refresh()

        Catch objError As Exception
            If IsFormShown("frmPicStatus") Then
                frmPicStatus.Close()
            End If

            Me.Cursor = Cursors.Default

            MessageBox.Show(objError.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PicPanel.Refresh()
        End Try

    End Sub

    ''' <summary>
    ''' Puts the paths on the clipboard as a FileDrop list plus a "Preferred DropEffect" stream,
    ''' which the Windows shell reads to tell cut from copy.
    ''' </summary>
    Private Sub SetClipBoard(ByVal files() As String, ByVal Effect As System.Windows.Forms.DragDropEffects)
        Dim data As System.Windows.Forms.IDataObject
        'DataObjectの作成
        data = New DataObject(DataFormats.FileDrop, files)

        'コピーか切り取りかを指定する
        Dim bs2() As Byte = {CByte(Effect), CByte(0I), CByte(0I), CByte(0I)}
        ' The stream holds four bytes, a little-endian 32-bit value whose low byte is the
        ' DragDropEffects value: Copy is 1 and Move is 2.
        Dim mstrm2 As New System.IO.MemoryStream(bs2)

        '切り取り（DragDropEffects.Move）かコピー（DragDropEffects.Copy）をDataObjectに設定する
        data.SetData("Preferred DropEffect", mstrm2)

        'DataObjectをクリップボードに設定する
        Clipboard.SetDataObject(data)

    End Sub

    ''' <summary>
    ''' Cuts every selected thumbnail's file; with nothing selected it only warns.
    ''' </summary>
    Private Sub mnuFileFolderCut_Click(sender As Object, e As EventArgs) Handles mnuFileFolderCut.Click
        If SelectedTotalNum = 0 Then
            MessageBox.Show("写真が選択されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim OutPutPath(SelectedTotalNum - 1) As String

        Dim i As Integer
        For i = 1 To SelectedTotalNum
            ' PicNumStorage is read from index 1 and its values are offset by one into strMyFile.
            ' If PicNumStorage(1) is 0, the first path is mstrPath & strMyFile(1).
            OutPutPath(i - 1) = mstrPath & strMyFile(PicNumStorage(i) + 1)
        Next

        SetClipBoard(OutPutPath, System.Windows.Forms.DragDropEffects.Move)

    End Sub

    ''' <summary>
    ''' Copies the selected thumbnails' files, building the paths as the cut handler does.
    ''' </summary>
    Private Sub mnuFileFolderCopy_Click(sender As Object, e As EventArgs) Handles mnuFileFolderCopy.Click
        If SelectedTotalNum = 0 Then
            MessageBox.Show("写真が選択されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim OutPutPath(SelectedTotalNum - 1) As String

        Dim i As Integer
        For i = 1 To SelectedTotalNum
            OutPutPath(i - 1) = mstrPath & strMyFile(PicNumStorage(i) + 1)
        Next

        SetClipBoard(OutPutPath, System.Windows.Forms.DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Pastes into the folder currently shown.
    ''' </summary>
    Private Sub mnuFileFolderPaste_Click(sender As Object, e As EventArgs) Handles mnuFileFolderPaste.Click
        FileFolderPaste(mstrPath)
    End Sub

    ''' <summary>
    ''' Pastes clipboard files and folders into TargetDirPath, following the cut or copy mark left
    ''' by SetClipBoard or another program. Items CheckAppFileKind does not accept are dropped.
    ''' </summary>
    Private Sub FileFolderPaste(ByVal TargetDirPath As String)
        Application.DoEvents()

        Dim data As IDataObject

        data = Clipboard.GetDataObject()

        If data Is Nothing Then
            Exit Sub
        End If

        If Not data.GetDataPresent(DataFormats.FileDrop) Then
            Exit Sub
        End If

        Dim files() As String
        files = CType(data.GetData(DataFormats.FileDrop), String())

        ' A missing mark gives None. ActionEffect then keeps its default, which the copy routines
        ' treat as a copy.
        Dim Effect As DragDropEffects = GetPreferredDropEffect(data)

        Dim arrayFiles() As String = Nothing
        Dim arrayFolders() As String = Nothing

        CheckAppFileKind(files, arrayFiles, arrayFolders)

        Dim ActionEffect As System.Windows.Forms.DragDropEffects

        ' Link is handled as a copy.
        If Effect = DragDropEffects.Copy Or Effect = DragDropEffects.Link Then
            ActionEffect = DragDropEffects.Copy

        ElseIf Effect = DragDropEffects.Move Then
            ActionEffect = DragDropEffects.Move
        End If

        If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> strPathSeparatorChar Then
            TargetDirPath = TargetDirPath & strPathSeparatorChar
        End If

        ' Files pasted into the folder on display go to DragDropPictureShow; any other target goes
        ' through CopyMoveToOtherFolder. Comparison ignores case.
        If GetUbound(arrayFiles) >= 0 Then

            If TargetDirPath.ToLower = mstrPath.ToLower Then
                DragDropPictureShow(arrayFiles, ActionEffect)
            Else
                CopyMoveToOtherFolder(arrayFiles, TargetDirPath, ActionEffect)
            End If

            ' The refresh runs here only for a files-only paste, because ThumbNailFolderPaste
            ' refreshes itself.
            If GetUbound(arrayFolders) = -1 Then
                DoRefresh(True, False)
            End If
        End If

        Try
            ' The trailing separator is removed before the folder paste, which checks that the
            ' folder exists and adds the separator back.
            If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) = strPathSeparatorChar Then
                TargetDirPath = TargetDirPath.Substring(0, TargetDirPath.Length - 1)
            End If
        Catch
        End Try

        If GetUbound(arrayFolders) >= 0 Then
            ThumbNailFolderPaste(arrayFolders, TargetDirPath, ActionEffect)
        End If

        ' Called after every paste that reached this point, even one with nothing accepted.
        GoogleEnabledChange()

    End Sub

    ''' <summary>
    ''' Copies or moves whole folders into strFolderPath, then refreshes with DoRefresh(True, True).
    ''' An unhandled error is swallowed and only resets the cursor.
    ''' </summary>
    Private Sub ThumbNailFolderPaste(ByVal srcdirs() As String, _
                              ByVal strFolderPath As String, _
                              ByVal Effect As DragDropEffects)

        Dim i As Integer
        Dim diSource As System.IO.DirectoryInfo

        Try
            ' A target folder that does not exist ends the call with no action and no refresh.
            If My.Computer.FileSystem.DirectoryExists(strFolderPath) = False Then
                Exit Sub
            End If

            If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
                strFolderPath = strFolderPath & strPathSeparatorChar
            End If


            ' Tells the overwrite dialog it is dealing with folders. m_OverWriteReturnKind is not
            ' reset here and keeps its value from earlier use.
            emFileFolderOverWrite = EnumFileFolderOverWrite.MM_Folder
            Dim Source As String
            Dim Dest As String
            Dim FolderName As String


            For i = 0 To GetUbound(srcdirs)

                Source = srcdirs(i)

                diSource = New System.IO.DirectoryInfo(Source)

                If diSource Is Nothing Then
                    '取得できなかった場合
                    Continue For
                End If

                FolderName = diSource.Name
                ' The destination keeps the source folder's own name, e.g. D:\A\Trip pasted into
                ' D:\B gives D:\B\Trip.
                Dest = strFolderPath & FolderName

                ' An existing destination goes through the overwrite answer; otherwise the shell
                ' dialogs handle the transfer.
                If My.Computer.FileSystem.DirectoryExists(Dest) Then

                    emSrcFileFolderPath = Source
                    emDestFileFolderPath = Dest

                    If cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_No _
                        Or cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_OverWrite Then
                        frmPicOverWrite.ShowDialog(Me)
                        Application.DoEvents()

                    End If

                    ' No and AllNo skip this folder; any other answer merges into the destination
                    ' with overwrite on.
                    If cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_No Or cPublicVar.m_OverWriteReturnKind = cPublicVar.EnumOverWriteReturnKind.MM_AllNo Then
                        Continue For
                    Else

                        Try
                            If Effect = DragDropEffects.Move Then
                                My.Computer.FileSystem.MoveDirectory(Source, Dest, True)
                            Else
                                My.Computer.FileSystem.CopyDirectory(Source, Dest, True)
                            End If

                        Catch objError As Exception
                            ' A failure is reported and stops the remaining folders, but the
                            ' refresh after the loop still runs.
                            MessageBox.Show(objError.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Application.DoEvents()
                            Exit For
                        End Try

                    End If

                Else

                    Try
                        If Effect = DragDropEffects.Move Then
                            ' AllDialogs shows the shell's progress and error dialogs. Cancelling
                            ' throws, which the Catch reports before leaving the loop.
                            My.Computer.FileSystem.MoveDirectory(Source, Dest, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                        Else
                            My.Computer.FileSystem.CopyDirectory(Source, Dest, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
                        End If

                    Catch objError As Exception
                        MessageBox.Show(objError.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Application.DoEvents()
                        Exit For
                    End Try

                End If

            Next i
            Me.Cursor = Cursors.WaitCursor
            DoRefresh(True, True)
            Me.Cursor = Cursors.Default

        Catch
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Reads the first byte of the "Preferred DropEffect" stream. Copy or Link gives Copy, Move
    ''' gives Move, and anything else, or no stream, gives None.
    ''' </summary>
    Private Function GetPreferredDropEffect(ByVal data As IDataObject) As DragDropEffects

        If Not data Is Nothing Then
            Dim bs As System.IO.MemoryStream = _
                CType(data.GetData("Preferred DropEffect"), System.IO.MemoryStream)
            If Not bs Is Nothing Then
                Dim ef As DragDropEffects = CType(bs.ReadByte(), DragDropEffects)

                If ef = DragDropEffects.Copy Or ef = DragDropEffects.Link Then
                    Return DragDropEffects.Copy
                ElseIf ef = DragDropEffects.Move Then
                    Return DragDropEffects.Move
                End If
            End If
        End If

        Return DragDropEffects.None

    End Function

    ''' <summary>
    ''' Only thumbnail and tree origins delete; other values of FlagFolderEditFrom, such as
    ''' FromListThumbNail, do nothing here.
    ''' </summary>
    Private Sub mnuFolderDelete_Click(sender As Object, e As EventArgs) Handles mnuFolderDelete.Click
        If FlagFolderEditFrom = FolderEditFrom.FromThumbNail Then

            ThumbNailFolderDelete()

            clickedNode = Nothing
            Tv1.Refresh()

        ElseIf FlagFolderEditFrom = FolderEditFrom.FromTreeView1 Then

            TV1FolderDelete()

            clickedNode = Nothing
            Tv1.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Deletes the thumbnail folder at WorkIndex through Del_Fold, then refreshes. Nothing happens
    ''' while FlagDraw is set.
    ''' </summary>
    Private Sub ThumbNailFolderDelete()

        If FlagDraw = False Then

            Dim tmpstrFolderPath As String
            tmpstrFolderPath = GetShellFolderRealPath(WorkIndex, True)

            MessageBeep(48)

            Del_Fold(tmpstrFolderPath, True)

            DoRefresh(True, True)

        End If
    End Sub

    ''' <summary>
    ''' Clears the folder-label selection and redraws the panel from the off-screen image only when
    ''' one was selected.
    ''' </summary>
    Private Sub ThumbNailFolderDeSelect()

        If FlagFolderLabelNameSelected = True Then
            FlagFolderLabelNameSelected = False
            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the folder in m_strNodePath and then reselects a tree node so the view no longer
    ''' points at it. Skipped while FlagDraw is set.
    ''' </summary>
    Private Sub TV1FolderDelete()

        If FlagDraw = False Then

            Dim strPath As String

            strPath = m_strNodePath

            If strPath.Substring(strPath.Length - 1, 1) <> strPathSeparatorChar Then
                strPath = strPath & strPathSeparatorChar
            End If

            MessageBeep(48)

            ' A nonzero result from Del_Fold leaves the selection alone and only clears the
            ' right-clicked node.
            If Del_Fold(strPath, True) <> 0 Then
                RightButtonClickedNode = Nothing

                Tv1.Refresh()

                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim strTargetShellPath As String
            ' Both paths are compared with a trailing separator and ignoring case.
            strTargetShellPath = CType(Tv1.SelectedNode.Tag, CShItem).Path

            If strTargetShellPath.Substring(strTargetShellPath.Length - 1, 1) <> strPathSeparatorChar Then
                strTargetShellPath = strTargetShellPath & strPathSeparatorChar
            End If

            Dim DeleteFolder As String

            ' If the deleted folder is the selected one, its parent is selected; otherwise the
            ' current selection is selected again.
            If strPath.ToLower = strTargetShellPath.ToLower Then
                DeleteFolder = Tv1.SelectedNode.Parent.Name
            Else
                DeleteFolder = Tv1.SelectedNode.Name
            End If

            ' TV1DoSelect runs with FlagDoUnDoFunction off, which is switched back on right after.
            FlagDoUnDoFunction = False

            TV1DoSelect(DeleteFolder, True, True)

            FlagDoUnDoFunction = True

            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Same paste as mnuFileFolderPaste, into the folder on display.
    ''' </summary>
    Private Sub mnuPaste_Click(sender As Object, e As EventArgs) Handles mnuPaste.Click
        FileFolderPaste(mstrPath)
    End Sub

    ''' <summary>
    ''' Flips the favorite-folder flag, then lets SubFavoriteFolderOnOffChange apply it to the
    ''' controls.
    ''' </summary>
    Private Sub お気に入りフォルダ欄表示非表示FToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles お気に入りフォルダ欄表示非表示FToolStripMenuItem.Click
        Application.DoEvents()

        m_FlagFavoriteOnOff = Not m_FlagFavoriteOnOff

        SubFavoriteFolderOnOffChange()
    End Sub

    ''' <summary>
    ''' These menu items pump pending messages, then run their toolbar buttons' handlers through
    ''' PerformClick.
    ''' </summary>
    Private Sub 撮影位置図の作成ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles 撮影位置図の作成ToolStripMenuItem1.Click
        Application.DoEvents()

        撮影位置図の作成ToolStripButton.PerformClick()
    End Sub

    Private Sub GoogleEarth表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GoogleEarth表示ToolStripMenuItem.Click
        Application.DoEvents()

        GoogleEarthToolStripButton1.PerformClick()
    End Sub

    Private Sub GoogleMap表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GoogleMap表示ToolStripMenuItem.Click
        Application.DoEvents()

        GoogleMapToolStripButton1.PerformClick()
    End Sub

End Class
