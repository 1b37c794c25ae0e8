' Menu, toolbar and window-message handlers of the main thumbnail form, working on frmMain state
' shared across these handlers: the current folder's file names in strMyFile (1-based), the
' selected positions in PicNumStorage (entries 1..SelectedTotalNum, each a 0-based position within
' the folder), and Q, which maps a display position offset by intFolderKen to the storage index
' used by ThumbBitmap, ThumbFileName and ThumbGPS. Deleting sends the selected files through
' SHFileOperation, then compacts Q and strMyFile and lowers the counts intFileKen and intTotalKen.
' Back and forward walk the ThumbNailpidlFQ history through TreeViewDoSelect, zoom keeps m_UDValue
' inside a stepped range, and the print, map and GPS commands consume the current selection.
' WndProc watches device-change messages so the folder tree is rebuilt when volumes or portable
' devices come and go.
Option Strict Off
Option Explicit On

Imports System.Drawing.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '最大拡大率

    '
    'サムネイル画像の削除
    '
    Public Function ThumbnailPicDelete(ByVal tmpForm As Form) As Boolean
        ' Counts and indexes are copied from the shared fields first so that the shell call and
        ' the array rebuild below work on the values as they stood before the delete.
        Dim lstAllTotal As Integer                          '全体画像数
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim mySelectedTotal As Integer                      '選択されている総数
        Dim n As Integer
        Dim lngRet As Integer
        Dim wk As String
        Dim MySHFILEOPSTRUCT As SHFILEOPSTRUCT
        Dim fFlag As Integer
        Dim strFQPathName As String = Nothing

        MySHFILEOPSTRUCT = New SHFILEOPSTRUCT

        ' Any runtime error below is skipped and execution carries on with the next statement, so
        ' a failing step does not stop the arrays from being rebuilt.
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        ''''''''''''''''''''''''''''
        'このフォルダーの何番目から
        ''''''''''''''''''''''''''''
        i = intFolderKen
        '''''''''''''''''''''''''''''
        'このフォルダーのファイル数
        '''''''''''''''''''''''''''''
        n = intFileKen
        '''''''''''''''''''''''''''''
        'サムネイル表示している総数
        '''''''''''''''''''''''''''''
        lstAllTotal = intTotalKen
        '''''''''''''''''''''''''''
        '選択されている総数を取得
        '''''''''''''''''''''''''''
        mySelectedTotal = SelectedTotalNum
        '''''''''''''''''''''''''''''''''''''''''''''''
        'このフォルダーの選択されているファイルを削除
        '''''''''''''''''''''''''''''''''''''''''''''''
        wk = mstrPath

        'ゴミ箱に入れる機能に変更 2006/9/11
        If mySelectedTotal = 1 Then
            '１個だけ選択している場合のごみ箱に移動処理
            'strMyFile(0)->strMyFile(1)に格納されているため調整
            strFQPathName = mstrPath & strMyFile(PicNumStorage(1) + 1) & vbNullChar & vbNullChar
            ' 68 is 64 (FOF_ALLOWUNDO, which sends the file to the Recycle Bin rather than
            ' deleting it outright) plus 4 (FOF_SILENT, no progress dialog).
            fFlag = 68
            With MySHFILEOPSTRUCT
                ' The form's handle becomes the owner window of any confirmation or error dialog
                ' the shell shows.
                .hwnd = tmpForm.Handle.ToInt32
                .wFunc = FO_DELETE
                .pFrom = strFQPathName
                .fAnyOperationsAborted = 0
                .fFlags = CType(fFlag, Short)
            End With
            MessageBeep(MB_ICONEXCLAMATION)
            'ファイルのごみ箱移動処理実行
            SHFileOperation(MySHFILEOPSTRUCT)
            Application.DoEvents()
            ' A nonzero flag means the user cancelled in the shell dialog; returning False here
            ' leaves every array and count untouched, so the thumbnails still match the files on
            ' disk.
            If MySHFILEOPSTRUCT.fAnyOperationsAborted Then
                Me.Cursor = Cursors.Default
                Return False
            End If
            ' The null characters are removed before the existence test; if the file is still
            ' there, the move did not happen and the view is left as it was.
            If System.IO.File.Exists(strFQPathName.Replace(vbNullChar, String.Empty)) = True Then
                Me.Cursor = Cursors.Default
                Return False
            End If
        Else
            '複数選択している場合の処理
            fFlag = 64
            ' 64 + 1 + 256 combines FOF_ALLOWUNDO, FOF_MULTIDESTFILES and FOF_SIMPLEPROGRESS, so
            ' the whole batch goes to the Recycle Bin behind a single progress dialog.
            fFlag = fFlag + 1
            fFlag = fFlag + 256
            With MySHFILEOPSTRUCT
                .hwnd = tmpForm.Handle.ToInt32
                .wFunc = FO_DELETE
                .fFlags = CType(fFlag, Short)
            End With
            For j = 1 To mySelectedTotal
                ' Each name is followed by one null character, and one more is added after the
                ' loop; two files a and b give "path a\0path b\0\0" in the form SHFileOperation
                ' expects.
                strFQPathName = strFQPathName & mstrPath & strMyFile(PicNumStorage(j) + 1) & vbNullChar
            Next
            strFQPathName = strFQPathName & vbNullChar
            MySHFILEOPSTRUCT.pFrom = strFQPathName
            MessageBeep(MB_ICONEXCLAMATION)
            'ファイルのごみ箱移動処理実行
            SHFileOperation(MySHFILEOPSTRUCT)
            Application.DoEvents()
            If MySHFILEOPSTRUCT.fAnyOperationsAborted Then
                Me.Cursor = Cursors.Default
                Return False
            End If
            ' Only the first selected file is tested after a multi-file move; if it still exists
            ' the method returns False before the arrays are changed.
            strFQPathName = mstrPath & strMyFile(PicNumStorage(1) + 1)
            If System.IO.File.Exists(strFQPathName) = True Then
                Me.Cursor = Cursors.Default
                Return False
            End If
        End If

        ' Fewer selected than the folder holds means survivors remain and must be shifted up;
        ' otherwise the folder has been emptied and the Else branch just clears it.
        If mySelectedTotal < intFileKen Then
            'サムネイル表示する総数がそもそもの総数と違う場合
            '全体のサムネイル総数から選択されているものを消去
            For k = 1 To mySelectedTotal
                '消す前のトータルイメージ数のどこに位置するか
                lngRet = PicNumStorage(k) + i
                '
                'このフォルダの中で選択している画像情報を得るためデータ位置を得る
                '位置がlngRet番目のQのデータを得る
                '
                j = Q(lngRet)
                '削除された画像のBitMap削除処理
                If ThumbBitmap(j) <> 0 Then
                    ' The GDI bitmap handle is released and zeroed so the slot is not freed twice
                    ' and is not drawn again.
                    DeleteObject(ThumbBitmap(j))
                    ThumbBitmap(j) = 0
                End If
                'サムネイル作成済みファイル名表示を消す
                ThumbFileName(j) = String.Empty
            Next k
            '消す前のQの内容をQに記録して
            ReDim QEx(intTotalKen)
            ' QEx holds a copy of this folder's section of Q; every deleted position is then
            ' marked -1 so the loop below can skip it.
            For k = 0 To intFileKen - 1
                QEx(k + i) = Q(k + i)
            Next k
            For k = 1 To mySelectedTotal
                lngRet = PicNumStorage(k) + i
                QEx(lngRet) = -1
            Next k
            '消すべき部分に-1を記録してから
            '順番にQに記録する。
            k = 0                       '持ち上げ元の添え字
            n = 0                       '持ち上げ先の添え字
            ' Compacts Q in place: k reads the copy, n writes the next free slot. With 5 files and
            ' positions 1 and 3 deleted, Q(i+0..2) become the old Q(i+0), Q(i+2), Q(i+4), while
            ' Q(i+3) and Q(i+4) keep their old values, past the new count.
            Do
                '持ち上げ元Qの要素は-1でない場合
                If QEx(k + i) <> -1 Then
                    '持ち上げ先の要素に持ち上げ元の要素を入れる
                    Q(n + i) = QEx(k + i)
                    n += 1            '持ち上げ先次の要素を参照
                End If
                k += 1                  '持ち上げ元の次の要素を参照
            Loop Until k >= intFileKen
            'strMyFile(0は空白),配列データは1から
            '
            ReDim strMyFileEx(intFileKen)
            ' The same compaction on the file names, which are 1-based: an empty string marks a
            ' deleted name, and the loop runs k from 1 through intFileKen. With the example above,
            ' strMyFile(1..3) become the old entries 1, 3 and 5.
            For k = 1 To intFileKen
                strMyFileEx(k) = strMyFile(k)
            Next k
            For k = 1 To mySelectedTotal
                strMyFileEx(PicNumStorage(k) + 1) = String.Empty
            Next k
            k = 1                   '持ち上げ元の添え字
            n = 1                   '持ち上げ先の添え字
            Do
                ''持ち上げ元ファイル名は空白でない場合
                If strMyFileEx(k) <> String.Empty Then
                    '持ち上げ先配列に持ち上げ元配列のデータを入れる
                    strMyFile(n) = strMyFileEx(k)
                    n += 1        '持ち上げ先次の要素を参照
                End If
                k += 1              '持ち上げ元の次の要素を参照
            Loop Until k >= intFileKen + 1
            '
            intFileKen -= mySelectedTotal    'フォルダーの総ファイル数修正
            intTotalKen -= mySelectedTotal   'サムネイル画像総数の見直し
            ' The selection is cleared because PicNumStorage still holds positions from before the
            ' shift and would now point at different files.
            ThumbNailPictDeselect()
        Else
            ' When every file of the folder was removed, ThumbBitmap is indexed through Q, as in the
            ' branch above. Setting intTotalKen to i keeps only
            ' the thumbnails that come before this folder.
            For k = 1 To mySelectedTotal
                lngRet = PicNumStorage(k) + i
                j = Q(lngRet)
                If ThumbBitmap(j) <> 0 Then
                    DeleteObject(ThumbBitmap(j))
                    ThumbBitmap(j) = 0
                End If
                ThumbFileName(j) = String.Empty
            Next k
            ' With the folder emptied, intFileKen becomes zero; the storage slots were already
            ' released in the loop above.
            intFileKen = 0
            intTotalKen = i
            ThumbNailPictDeselect()
        End If
        ' An open image viewer is told to reload, since the picture it was showing may have just
        ' been removed.
        If mDrawPicture.IsFormShown("ImageView") = True Then
            ImageView.PicChange()
        End If
        ' The scratch arrays are released once the rebuild is finished; QEx is not cleared and
        ' keeps the last copy.
        strMyFileEx = Nothing
        ThumbBitmapEx = Nothing
        ThumbFileNameEx = Nothing
        ' Toolbar enabling is refreshed because the selection has just been cleared.
        GoogleEnabledChange()
        Me.Cursor = Cursors.Default
        Return True
    End Function

    '
    '画像表示フォーム表示
    '
    Private Sub 画像表示ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 画像表示ToolStripMenuItem1.Click
        ' The origin is recorded before the viewer opens so that ImageView can tell it was opened
        ' from the main form.
        cPublicVar.m_ImageViewFrom = cPublicVar.EnumImageViewFrom.MM_FromfrmMain
        ImageView.Show()
    End Sub

    '
    '名前の変更
    '
    Private Sub 名前の変更ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前の変更ToolStripMenuItem.Click
        Dim GetAddStr As String

        ' ReturnDialog is read once the modal rename dialog closes; Cancel leaves every caption
        ' unchanged.
        frmRename.ShowDialog()
        If ReturnDialog = DialogResult.Cancel Then Exit Sub
        Application.DoEvents()
        ' frmRename is expected to have updated strMyFile. Only the first selected thumbnail's
        ' caption is copied, to the storage index Q(intFolderKen + PicNumStorage(1)).
        GetAddStr = strMyFile(PicNumStorage(1) + 1)
        ThumbFileName(Q(intFolderKen + PicNumStorage(1))) = GetAddStr
        ' The caption change is drawn from the off-screen buffer without reloading the folder.
        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
    End Sub
    '
    '写真撮影情報表示
    '
    Private Sub Exif撮影情報表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exif撮影情報表示ToolStripMenuItem.Click
        frmExifShow.ShowDialog()
    End Sub

    '
    '削除処理
    '
    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        ' The path of the current shell item picks the route: files on a portable (WPD) device go
        ' through DeleteSelectedWPDFile, everything else through the shell's Recycle Bin move in
        ' ThumbnailPicDelete.
        If IsWPD(m_Csh.Path) = False Then
            ThumbnailPicDelete(Me)
            Return
        End If
        ' Since the WPD route does not run the rebuild in ThumbnailPicDelete, the button states
        ' and the tree are refreshed here instead.
        DeleteSelectedWPDFile()
        GoogleEnabledChange()
        Tv1.Refresh()
    End Sub

    ''' <summary>
    ''' Selects the tree node for a virtual path through TV1DoExpand. FlagProcedureComleted is False
    ''' while that runs and becomes True only on a normal return; an error jumps to gc and leaves it
    ''' False.
    ''' </summary>
    Private Sub TreeViewDoSelect(ByVal tmpTree1LastVirtualPath As String)
        Dim strTemp As IntPtr
        Dim i As IntPtr
        On Error GoTo gc
        '
        '未完了に設定
        '
        FlagProcedureComleted = False
        TV1DoExpand(tmpTree1LastVirtualPath, strTemp, i, False, False, True)
        '
        '処理完了
        '
        FlagProcedureComleted = True
        Exit Sub
gc:
    End Sub

    '
    '戻るボタン（１つ前に戻る）
    '
    Private Sub 戻るToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 戻るToolStripButton1.Click
        Dim tmpLeftBtn As String
        Dim lngRet As Integer
        ''''''''''''''''''''''''
        '初めからの位置-１番目
        '
        VirtualFolderPoint -= 1
        If VirtualFolderPoint < 0 Then
            ''''''''''''''''''''''''''
            'ボタンの位置の調整
            '
            VirtualFolderPoint = 0
            戻るToolStripButton1.Enabled = False
        Else
            If VirtualFolderPoint = 0 Then
                ''''''''''''''''''''''''''''''
                '一番最初の状態になっている
                '
                戻るToolStripButton1.Enabled = False
            End If
            ''''''''''''''''''''''''''''''''''''''''''''
            '一番最初から１つ離れているため進むは可視に
            '
            進むToolStripButton1.Enabled = True
            ''''''''''''''''''''''''''''''''''''''''''''
            'Undoであることを宣言し、前ののツリービュー
            '作成を行う
            '
            tmpLeftBtn = GetPathFromPIDL(ThumbNailpidlFQ(VirtualFolderPoint))
            ' An empty string means the PIDL has no file-system path (a virtual folder), and the
            ' existence check is skipped. A real path gets a trailing separator and must still
            ' exist; if it does not, the handler returns with the pointer and button states it has
            ' already changed.
            If tmpLeftBtn <> "" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'ゴミ箱フォルダに設定されている場合の新たなバグに対処中
                '\で終らない場合は\で終わるように修正する
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If tmpLeftBtn.Length > 0 Then
                    If tmpLeftBtn.Substring(tmpLeftBtn.Length - 1, 1) <> strPathSeparatorChar Then
                        tmpLeftBtn &= strPathSeparatorChar
                    End If
                End If
                If System.IO.Directory.Exists(tmpLeftBtn) = False Then
                    Exit Sub
                End If
            End If

            ' The flags are raised only around the tree selection, so the navigation it triggers
            ' can tell it is a history step and not a new visit; both are lowered right after.
            FlagDoUnDoFunction = True
            FlagUnDo = True

            Call TreeViewDoSelect(GetPIDLNames(ThumbNailpidlFQ(VirtualFolderPoint)))

            FlagDoUnDoFunction = False
            FlagUnDo = False
        End If
    End Sub
    '
    '進むボタンの処理（１つ先に進む）
    '
    Private Sub 進むToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 進むToolStripButton1.Click
        Dim tmpLeftBtn As String
        Dim lngRet As Integer

        ''''''''''''''''''''''
        '初めからの位置+1番目
        '
        VirtualFolderPoint += 1
        ' The pointer is clamped to the last history index; reaching that index disables Forward,
        ' and any step forward enables Back.
        If VirtualFolderPoint > GetUbound(ThumbNailpidlFQ) Then
            ''''''''''''''''''''''''''
            'ボタンの位置の調整
            '
            VirtualFolderPoint = GetUbound(ThumbNailpidlFQ)
            進むToolStripButton1.Enabled = False
        Else
            If VirtualFolderPoint = GetUbound(ThumbNailpidlFQ) Then
                '''''''''''''''''''''''''''''''''''
                '一番皆末までに処理が実行されている
                '
                進むToolStripButton1.Enabled = False
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''
            '一番最後から１つ離れているため戻るは可視に
            '
            戻るToolStripButton1.Enabled = True
            ''''''''''''''''''''''''''''''''''''''''''''''
            'Undoであることを宣言し、前ののツリービュー
            '作成を行う
            '
            tmpLeftBtn = GetPathFromPIDL(ThumbNailpidlFQ(VirtualFolderPoint))
            ' The same path check as in Back: virtual folders pass through, while a real folder
            ' that no longer exists ends the step early.
            If tmpLeftBtn <> "" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'ゴミ箱フォルダに設定されている場合の新たなバグに対処中
                '\で終らない場合は\で終わるように修正する
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If tmpLeftBtn.Length > 0 Then
                    If tmpLeftBtn.Substring(tmpLeftBtn.Length - 1, 1) <> strPathSeparatorChar Then
                        tmpLeftBtn &= strPathSeparatorChar
                    End If
                End If
                If System.IO.Directory.Exists(tmpLeftBtn) = False Then
                    Exit Sub
                End If
            End If

            ' Unlike Back, only FlagDoUnDoFunction is raised here; FlagUnDo is left as it is.
            FlagDoUnDoFunction = True
            Call TreeViewDoSelect(GetPIDLNames(ThumbNailpidlFQ(VirtualFolderPoint)))
            FlagDoUnDoFunction = False
        End If
    End Sub
    '
    '拡大処理
    '
    Private Sub 拡大ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton1.Click
        '拡大率変更処理
        cPublicVar.m_UDValue += StepUDValue
        '拡大率変更処理
        If cPublicVar.m_UDValue > (MaxStep * StepUDValue) Then
            cPublicVar.m_UDValue = MaxStep * StepUDValue
            拡大ToolStripButton1.Enabled = False
            拡大ToolStripMenuItem.Enabled = False
            Exit Sub
        ElseIf cPublicVar.m_UDValue = MaxStep * StepUDValue Then
            拡大ToolStripButton1.Enabled = False
            拡大ToolStripMenuItem.Enabled = False
        End If
        縮小ToolStripButton1.Enabled = True
        縮小ToolStripMenuItem.Enabled = True
        enLargement(cPublicVar.m_UDValue)
    End Sub
    '
    '縮小処理
    '
    Private Sub 縮小ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縮小ToolStripButton1.Click
        ' The lower bound is 0: a value that falls below it is reset to 0 and returns without
        ' redrawing, and reaching exactly 0 redraws and then disables zoom-out. Any step down
        ' enables zoom-in again.
        cPublicVar.m_UDValue -= StepUDValue
        ''''''''''''''''''''''''''''
        '拡大率変更処理
        '
        If cPublicVar.m_UDValue < 0 Then
            cPublicVar.m_UDValue = 0
            縮小ToolStripButton1.Enabled = False
            縮小ToolStripMenuItem.Enabled = False
            Exit Sub
        ElseIf cPublicVar.m_UDValue = 0 Then
            縮小ToolStripButton1.Enabled = False
            縮小ToolStripMenuItem.Enabled = False
        End If
        拡大ToolStripButton1.Enabled = True
        拡大ToolStripMenuItem.Enabled = True
        enLargement(cPublicVar.m_UDValue)
    End Sub

    Private Sub 終了ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了ToolStripButton1.Click

        Me.Close()

    End Sub

    Private Sub PanelToolStrip_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub
    '
    'キャッシュファイルの設定
    '
    Private Sub キャッシュファイルの表示設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles キャッシュファイルの表示設定ToolStripMenuItem.Click
        frmCatalogTable.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the print preview form on the first call and reuses it afterwards. FlagPreviewBusy
    ''' blocks a second call while a preview is being prepared.
    ''' </summary>
    Public Sub DoPreview()
        Dim tmpPrinter As Printing.PrintDocument

        If FlagPreviewBusy = True Then Exit Sub

        If PrintPreviewForm Is Nothing Then
            ' The printer name is read from a new PrintDocument's settings and passed to
            ' CheckDefaultPrinter before the preview form is built.
            tmpPrinter = New Printing.PrintDocument
            PrinterDeviceName = tmpPrinter.PrinterSettings.PrinterName
            tmpPrinter.Dispose()
            CheckDefaultPrinter(PrinterDeviceName)
            PrinterDeviceName = tmpPrinter.PrinterSettings.PrinterName
            ' The preview depends on three report DLLs; if any is missing, a message is shown and
            ' no form is created, so the next call tries again.
            If IsVBReportDllExists() = False Then Exit Sub

            Try
                PrintPreviewForm = New frmPreview
            Catch exp As Exception
                ' If the form cannot be constructed, the busy flag is cleared and PrintPreviewForm
                ' stays Nothing, so a later call retries the construction.
                FlagPreviewBusy = False
                MessageBox.Show(exp.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
        End If
        FlagPreviewBusy = True
        ' PrintPreview fills the form before it is shown non-modally, owned by the main form; the
        ' busy flag drops as soon as Show returns.
        PrintPreview()
        PrintPreviewForm.Show(Me)
        FlagPreviewBusy = False
    End Sub

    Private Sub サムネイル印刷ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル印刷ToolStripButton1.Click
        ' FlagDraw blocks printing while thumbnails are being drawn; with nothing selected, the
        ' toolbar button warns, whereas the two menu items below return silently.
        If FlagDraw = True Then Exit Sub
        If SelectedTotalNum = 0 Then
            MessageBox.Show("サムネイル画像を選択して下さい。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        DoPreview()
    End Sub

    '
    '全選択
    '
    Private Sub サムネイル全選択ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル全選択ToolStripButton1.Click
        Dim i As Integer

        ' Selecting all fills PicNumStorage(1..n) with positions 0..n-1; e.g. 3 files give 0, 1, 2
        ' and SelectedTotalNum 3.
        If FlagDraw = True Then Exit Sub
        If intFileKen = 0 Then Exit Sub
        FlagThumbnailSelected = True
        SelectedTotalNum = intFileKen
        For i = 1 To intFileKen
            PicNumStorage(i) = i - 1
        Next
        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        GoogleEarth_GoogleMapEnabledChange()
    End Sub
    '
    '選択解除
    '
    Private Sub サムネイル全解除ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル全解除ToolStripButton1.Click
        If FlagDraw = True Then Exit Sub
        If intFileKen = 0 Then Exit Sub
        ThumbNailPictDeselect()
        GoogleEarth_GoogleMapEnabledChange()
    End Sub
    '
    'サムネイル表示更新ボタン：戻るボタンと進むボタンの中間にある更新ボタンの処理
    '
    Private Sub サムネイル表示更新ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        If FlagDraw = True Then Exit Sub
        ' Rebuilds the thumbnails of the current folder from its path and the current shell item's
        ' PIDLs.
        ThumbNailShow(mstrPath, m_Csh.PIDL, m_Csh.relPIDL)
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        Close()
    End Sub

    '
    'メニュー印刷処理
    '
    Private Sub 印刷ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 印刷ToolStripMenuItem.Click
        If FlagDraw = True Then Exit Sub
        If SelectedTotalNum = 0 Then Exit Sub
        DoPreview()
    End Sub

    Private Sub 印刷ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 印刷ToolStripMenuItem4.Click
        If FlagDraw = True Then Exit Sub
        If SelectedTotalNum = 0 Then Exit Sub
        DoPreview()
    End Sub
    '
    '
    'VBReportがすべて存在するかチェックする
    '３つファイルがあるかチェックする
    '1.XlsxReport.dll
    '2.Interop.XlsxReport.dll
    '3.AxInterop.XlsxReport.dll
    '
    'アプリケーションフォルダーに必ずインストールすること
    '
    Private Function IsVBReportDllExists() As Boolean
        Dim errMsgVBReport As String
        Dim errMsgVBReportInterop As String
        Dim errMsgVBReportAxInterop As String
        Dim AppDirectoryPath As String

        errMsgVBReport = "アプリケーションフォルダ内に""""XlsxReport.dll""""が存在しない可能性がありますので" & vbCrLf & "印刷プレビュー画面を表示できません。"

        AppDirectoryPath = My.Application.Info.DirectoryPath
        ' The application folder path is given a trailing separator if it lacks one, so a file
        ' name can be appended directly.
        If AppDirectoryPath.Substring(AppDirectoryPath.Length - 1, 1) <> strPathSeparatorChar Then
            AppDirectoryPath &= strPathSeparatorChar
        End If
        If My.Computer.FileSystem.FileExists(AppDirectoryPath & "XlsxReport.dll") = False Then
            MessageBox.Show(errMsgVBReport, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        errMsgVBReportInterop = "アプリケーションフォルダ内に""""Interop.XlsxReport.dll""""が存在しない可能性がありますので" & vbCrLf & "印刷プレビュー画面を表示できません。"

        AppDirectoryPath = My.Application.Info.DirectoryPath
        If AppDirectoryPath.Substring(AppDirectoryPath.Length - 1, 1) <> strPathSeparatorChar Then
            AppDirectoryPath &= strPathSeparatorChar
        End If
        If My.Computer.FileSystem.FileExists(AppDirectoryPath & "Interop.XlsxReport.dll") = False Then
            MessageBox.Show(errMsgVBReportInterop, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        errMsgVBReportAxInterop = "アプリケーションフォルダ内に""""AxInterop.XlsxReport.dll""""が存在しない可能性がありますので" & vbCrLf & "印刷プレビュー画面を表示できません。"

        AppDirectoryPath = My.Application.Info.DirectoryPath
        If AppDirectoryPath.Substring(AppDirectoryPath.Length - 1, 1) <> strPathSeparatorChar Then
            AppDirectoryPath &= strPathSeparatorChar
        End If
        If My.Computer.FileSystem.FileExists(AppDirectoryPath & "AxInterop.XlsxReport.dll") = False Then
            MessageBox.Show(errMsgVBReportAxInterop, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    Private Sub GoogleEarthToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleEarthToolStripMenuItem1.Click
        Application.DoEvents()
        GoogleEarthShow()
    End Sub

    Private Sub GoogleMapToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleMapToolStripMenuItem1.Click
        ' The Maps dialog needs at least one selected image; without one, a message is shown and
        ' the dialog does not open.
        If SelectedTotalNum = 0 Then
            MessageBox.Show("画像が選択されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Application.DoEvents()
        frmGoogleMap.ShowDialog(Me)
    End Sub

    Private Sub バージョン情報ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョン情報ToolStripMenuItem.Click
        If FlagDraw = True Then Exit Sub
        frmVersion.ShowDialog()
    End Sub

    Private Sub ホームページに移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ホームページに移動ToolStripMenuItem.Click
        Dim Process As System.Diagnostics.Process

        If FlagDraw = True Then Exit Sub

        Application.DoEvents()

        Process = New System.Diagnostics.Process   'プロセスオブジェクトを生成.
        ''''''''''''''''''''''''''''''''''''''''''''''
        'バージョンアップのたびに変更する
        '
        Process.StartInfo.FileName = "http://www.vendor-site.example/"
        ' The address set above is opened through StartDocument; FlagDraw blocks this during
        ' drawing.
        StartDocument(Process)                      'プロセスを起動.
    End Sub

    Private Sub ヘルプToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ヘルプToolStripMenuItem2.Click
        Dim strAppPath As String
        Dim p As System.Diagnostics.Process

        If FlagDraw = True Then Exit Sub
        Application.DoEvents()

        strAppPath = My.Application.Info.DirectoryPath
        ' The help file is looked for in the application folder; a missing file gives a message,
        ' and a failure while launching it is shown as an error instead of being thrown.
        If strAppPath.Substring(strAppPath.Length - 1, 1) <> strPathSeparatorChar Then
            strAppPath &= strPathSeparatorChar
        End If

        strAppPath &= "Sky-eye_Help.chm"
        If My.Computer.FileSystem.FileExists(strAppPath) = False Then
            MessageBox.Show("ヘルプファイルが見つかりません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        p = New System.Diagnostics.Process   'プロセスオブジェクトを生成.
        p.StartInfo.FileName = strAppPath      '実行するファイル名を指定.
        Try
            StartDocument(p)                    'プロセスを起動.
        Catch exp As Exception
            MessageBox.Show(exp.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Counts the current folder's files that carry latitude/longitude data and returns the count
    ''' through GPSPicNum; False means the user cancelled, and GPSPicNum then holds the partial
    ''' count.
    ''' </summary>
    Public Function GetGPSPicFileNum(ByRef GPSPicNum As Integer) As Boolean
        Dim FD As Integer
        Dim tmpFile As Integer
        Dim k As Integer
        Dim nFile As Integer
        Dim FlagShowProgressBar As Boolean

        GPSPicNum = 0
        FD = intFolderKen
        nFile = intFileKen
        ' A progress bar is shown for one file or more on a portable device and for 40 or more
        ' otherwise, where each check is quicker.
        If IsWPD(m_Csh.Path) Then
            If nFile >= 1 Then
                FlagShowProgressBar = True
            End If
        Else
            If nFile >= 40 Then
                FlagShowProgressBar = True
            End If
        End If


        If FlagShowProgressBar = True Then
            emProgressBarFrom = ProgressBarFrom.MM_GPSSearch
            frmProgressBar.Show(frmExclamation)
        End If

        For tmpFile = 1 To nFile
            k = Q(tmpFile + FD - 1)
            If cGPS.HasIDOKEIDOInfo(mstrPath & strMyFile(tmpFile)) = True Then
                GPSPicNum += 1
            End If

            If FlagShowProgressBar = True Then
                ' The percentage is tmpFile/nFile*100; e.g. file 10 of 40 gives 25. DoEvents lets
                ' the progress form process its cancel, which sets FlagBreak.
                frmProgressBar.ProgressBar1.Value = CInt(CSng(tmpFile) / nFile * 100)
                frmProgressBar.Label1.Text = CInt(CSng(tmpFile) / nFile * 100)
                Application.DoEvents()
                If FlagBreak = True Then
                    frmProgressBar.Hide()
                    frmProgressBar.Close()
                    Return False
                End If
            End If
        Next
        If FlagShowProgressBar = True Then
            frmProgressBar.Close()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Selects every thumbnail of the current folder that has GPS data. The first search scans the
    ''' files and records the results per storage index in ThumbGPS; later clicks, once
    ''' FlagGPSSearchingCompleted is True, rebuild the selection from ThumbGPS through SelectGPSPic
    ''' without reading the files again.
    ''' </summary>
    Private Sub GPS情報検索ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPS情報検索ToolStripButton1.Click
        Dim nFile As Integer
        Dim FD As Integer
        Dim ShowFileNum As Integer
        Dim tmpFile As Integer
        Dim k As Integer
        Dim Flag As Boolean

        ''''''''''''''''''''
        '描画中ならUndoＦLAGは初期化しない
        '''''''''''''''''''''''
        If FlagDraw = True Then Exit Sub
        If intFileKen = 0 Then Exit Sub

        Application.DoEvents()

        ' The old selection is cleared first because PicNumStorage is refilled from index 1 below.
        ThumbNailPictDeselect()
        If FlagGPSSearchingCompleted = False Then
            FD = intFolderKen
            nFile = intFileKen
            ShowFileNum = 0
            If IsWPD(m_Csh.Path) Then
                If nFile >= 1 Then
                    Flag = True
                End If
            Else
                If nFile >= 40 Then
                    Flag = True
                End If
            End If
            ' ThumbGPS covers every storage index that Q holds, not only this folder's. After a
            ' delete, Q still holds indexes up to the old total.
            ReDim ThumbGPS(GetUbound(Q))
            ' Entries before this folder's start are set False so that only this folder's files
            ' count as GPS hits.
            For tmpFile = 0 To FD - 1
                ThumbGPS(tmpFile) = False
            Next
            If Flag = True Then
                emProgressBarFrom = ProgressBarFrom.MM_GPSSearch
                frmProgressBar.Show()
            End If
            For tmpFile = 1 To nFile
                ' File tmpFile (1-based) sits at display position tmpFile + FD - 1; e.g. with FD
                ' 20 the first file is Q(20). ThumbGPS is keyed by the storage index k, and
                ' PicNumStorage gets the 0-based position tmpFile - 1.
                k = Q(tmpFile + FD - 1)
                If cGPS.HasIDOKEIDOInfo(mstrPath & strMyFile(tmpFile)) Then
                    ShowFileNum += 1
                    PicNumStorage(ShowFileNum) = tmpFile - 1
                    ThumbGPS(k) = True
                Else
                    ThumbGPS(k) = False
                End If
                If Flag = True Then
                    frmProgressBar.ProgressBar1.Value = CInt(CSng(tmpFile) / nFile * 100)
                    frmProgressBar.Label1.Text = CInt(CSng(tmpFile) / nFile * 100)
                    Application.DoEvents()
                    ' On cancel, all GPS state is reset, so the next click scans again from the
                    ' start.
                    If FlagBreak = True Then
                        frmProgressBar.Hide()
                        frmProgressBar.Close()
                        FlagThumbnailSelected = False
                        FlagGPSSearchingCompleted = False
                        FlagGPSTempMarker = False
                        ThumbGPS = Nothing
                        SelectedTotalNum = 0
                        Exit Sub
                    End If
                End If
            Next
            SelectedTotalNum = ShowFileNum
            If Flag = True Then
                frmProgressBar.Close()
                Application.DoEvents()
            End If
        Else
            Call SelectGPSPic()
        End If
        ' The selection is painted, a beep and the result dialog follow, and only then is the
        ' search marked complete.
        Call ThumbNailSelectByCode()
        k = MessageBeep(MB_ICONINFORMATION)
        frmGPSResult.ShowDialog()
        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        FlagGPSSearchingCompleted = True
    End Sub

    ''' <summary>
    ''' Rebuilds the selection from an earlier scan. It walks the positions shown from intFolderKen,
    ''' up to the end of ThumbGPS at most, maps each through Q, and stores the position relative to
    ''' the folder start.
    ''' </summary>
    Private Sub SelectGPSPic()
        Dim FD As Integer
        Dim k As Integer
        Dim tmpFile As Integer
        Dim ShowFileNum As Integer

        FD = intFolderKen
        k = FD
        ' E.g. with FD 20 and a hit at display position 23, PicNumStorage receives 3. Math.Min
        ' keeps Q(tmpFile) from being looked up past the end of ThumbGPS.
        For tmpFile = k To Math.Min(intTotalKen - 1, GetUbound(ThumbGPS))
            If ThumbGPS(Q(tmpFile)) = True Then
                ShowFileNum += 1
                PicNumStorage(ShowFileNum) = tmpFile - FD
            End If
        Next
        SelectedTotalNum = ShowFileNum
    End Sub

    ''' <summary>
    ''' Marks the thumbnails as selected, then repaints them from the off-screen buffer and updates
    ''' the status strip, so a selection built in code shows up as one made by the mouse.
    ''' </summary>
    Private Sub ThumbNailSelectByCode()
        Dim ThumbWnd As Graphics

        FlagThumbnailSelected = True
        ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())

        StatusStripRefresh(StatusStrip1)
    End Sub

    Private Sub Tv1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tv1.MouseMove
        ' The tree takes focus as soon as the mouse moves over it, unless FlagTv1GetFocus is
        ' already set; losing focus clears the flag so the next move selects it again.
        If FlagTv1GetFocus = False Then
            Tv1.Select()
        End If
    End Sub

    Private Sub Tv1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tv1.LostFocus
        FlagTv1GetFocus = False
    End Sub

    Private Sub Exifサムネイルを使用するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exifサムネイルを使用するToolStripMenuItem.Click
        ' The shared Exif-thumbnail setting is changed first, then the menu check marks are
        ' brought in line with it.
        cPublicVar.m_FlagUseExifPic = True
        SetUseExifPicMenuChecked()
    End Sub

    Private Sub Exifサムネイルを使用しないToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exifサムネイルを使用しないToolStripMenuItem.Click
        cPublicVar.m_FlagUseExifPic = False
        SetUseExifPicMenuChecked()
    End Sub

    '
    'Deviceチェンジ
    '
    'デバイスが変化したときにVBのデフォルトウインドウプロシージャがメッセージを拾わず
    'UI が変化しないのでここでメッセージをパッチして拾いまる
    'ドキュメントビュースタイルで作成されたアプリケーションの場合
    'ドキュメントメンバー関数でメッセージを拾うようにしたほうがよい。
    'またＷＰＤの場合、Vistaではデバイスの増減とは関係なくデバイスチェンジメッセージが発生しない様子
    'また旧バージョンのWPDの場合デバイスの増減に応じてデバイスチェンジメッセージが発生する場合がある
    'VistaではWPDのPCへの接続時にさえデバイスチェンジメッセージが発生しない
    'Vistaに限らず新バージョンのWPDの場合そもそもデバイスチェンジメッセージを発していないかもしれない
    '
    Private m_WPDWatcher As IO.FileSystemWatcher

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' 537 is the Windows WM_DEVICECHANGE message; WParam carries the event code and LParam
        ' points to a DEV_BROADCAST header.
        Const DBT_DEVICEARRIVAL = 32768 '(&H8000) * An appliance has been inserted and is now available.
        Const DBT_DEVICEREMOVECOMPLETE = 32772 '(&H8004) * A device or piece of media has been removed.
        Const WIN_MESSSAGE_DEV_BROADCAST_VOLUME As Integer = 537


        Try
            Select Case m.Msg
                Case WIN_MESSSAGE_DEV_BROADCAST_VOLUME
                    '
                    'Device Change
                    '
                    Dim DEV_BROADCAST_VOLUME As DEV_BROADCAST_VOLUME
                    DEV_BROADCAST_VOLUME = New DEV_BROADCAST_VOLUME
                    Dim FlagMyComputerIsSelected As Boolean = False

                    ' A nonzero LParam is copied into a DEV_BROADCAST_VOLUME structure, and only
                    ' volume events (drives and media) are acted on; other device types fall
                    ' through.
                    If m.LParam.ToInt32 <> 0 Then
                        cPublicVar.CopyMemoryDEV_BROADCAST_VOLUME(DEV_BROADCAST_VOLUME, m.LParam.ToInt32, System.Runtime.InteropServices.Marshal.SizeOf(GetType(DEV_BROADCAST_VOLUME)))
                        If DEV_BROADCAST_VOLUME.dbcv_devicetype = DBT_DEVTYP_VOLUME Then
                            ' The selected node is checked before the refresh so that DoRefresh
                            ' knows whether My Computer was being viewed.
                            If Tv1.SelectedNode IsNot Nothing AndAlso Tv1.SelectedNode.Text = CShItem.strMyComputer Then
                                FlagMyComputerIsSelected = True
                            End If

                            Select Case m.WParam.ToInt32
                                Case DBT_DEVICEARRIVAL, DBT_DEVICEREMOVECOMPLETE
                                    'ここでドライブがさっくり消されたりするとマイコンピュータ relPIDLは作成されているにもかかわら
                                    '実際は存在しない。ちょっと考えなければいけないなぁ。（作成後にさっくり外部記憶装置を取り外すくらい）
                                    'Ｗｉｎでは処理中想定外の動作になる可能性も
                                    DoRefresh(False, FlagMyComputerIsSelected)
                                    'マイコンピュータ選択中ならここで見えているマイコンピュータ下部ドライブをリフレッシュする
                                    If FlagMyComputerIsSelected = False Then
                                        'Refresh "My Computer"
                                        MyComputerExpand(Tv1)
                                    End If
                            End Select
                        End If
                    ElseIf m.WParam <> IntPtr.Zero Then
                        '
                        'WPDの場合WPDにより挙動が異なる
                        'WPDで取り外し状態の機器がある場合デバイスチェンジメッセージが発せられない場合
                        'がある
                        'この場合戻り値と前回の戻り値を比較して判断する
                        'AXv6.0でのWPDの場合引数としてデバイス番号が渡されてくる
                        'この点の取り決めは無かった
                        Dim newRescanWPDNum As Integer

                        ' Portable devices may not send a usable notification, so the device count
                        ' is taken again and compared with the stored m_WPDNum; the tree is
                        ' rebuilt only when the count has changed, and the stored count is updated
                        ' after that.
                        newRescanWPDNum = RefreshWPDNum()
                        If m_WPDNum <> newRescanWPDNum Then
                            '
                            'Treeの再構築
                            '
                            DoRefresh(False, FlagMyComputerIsSelected)
                            'マイコンピュータ選択中ならここで見えているマイコンピュータ下部ドライブをリフレッシュする
                            If FlagMyComputerIsSelected = False Then
                                'Refresh "My Computer"
                                MyComputerExpand(Tv1)
                            End If
                            '
                            'デバイス数を更新
                            '
                            m_WPDNum = newRescanWPDNum
                        End If
                    End If
            End Select

            'ここのBase.WndProc(m)は必ず必要

            MyBase.WndProc(m)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Walks the top-level nodes under the tree's root until it finds My Computer and expands it if
    ''' it is collapsed; if no node matches, the loop ends without doing anything.
    ''' </summary>
    Private Sub MyComputerExpand(ByVal tv As TV)
        '最先端のノードを得る
        Dim Parent As TreeNode
        Parent = tv.RetRoot.FirstNode
        Do
            If Parent.Text = CShItem.strMyComputer Then
                '展開中なら展開せずに帰る
                If Parent.IsExpanded = False Then
                    Parent.Expand()
                End If
                Return
            End If
            Parent = Parent.NextNode
        Loop Until Parent Is Nothing
    End Sub

    Private Sub GoogleEarth_GoogleMapEnabledChange()
        If SelectedTotalNum >= 1 Then
            GoogleEarthToolStripButton1.Enabled = True
            GoogleMapToolStripButton1.Enabled = True
        Else
            GoogleEarthToolStripButton1.Enabled = True
            GoogleMapToolStripButton1.Enabled = True
        End If
    End Sub

    Private Sub GoogleEarthToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleEarthToolStripButton1.Click
        ' The display kind is set before GoogleEarthShow is called, so that call knows Google
        ' Earth is the target.
        cPublicVar.m_ShowKind = cPublicVar.EnumShowKind.MM_GoogleEarth
        GoogleEarthShow()
    End Sub

    Private Sub GoogleMapToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleMapToolStripButton1.Click
        cPublicVar.m_ShowKind = cPublicVar.EnumShowKind.MM_Map
        cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap

        'GPX
        cGPXData.m_FlagGPXSearchMode = False

        ' With nothing selected, frmExclamation asks first: No cancels, any other answer selects
        ' every thumbnail through the Select All button's handler.
        If SelectedTotalNum = 0 Then
            frmExclamation.ShowDialog()
            Select Case ReturnDialog
                Case DialogResult.No
                    Exit Sub
                Case Else
                    サムネイル全選択ToolStripButton1.PerformClick()
            End Select
        End If

        cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPSLIne
        ' The selected positions are sorted before the modal map dialog reads them, and the track
        ' kind is set to GPS line first.
        SortPicNumStorage()
        frmGoogleMap.ShowDialog(Me)
    End Sub

End Class
