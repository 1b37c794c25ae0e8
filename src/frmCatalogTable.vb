' Lists the thumbnail catalog files (.phm) kept in a "Thumb" folder under the user's application
' data folder, and lets the user view, delete or refresh them. Load builds the folder path, fills
' the expiry combo, restores or centers the window and sizes the columns. Shown then fills the
' list once through EnumCatalogFile, which reads CatalogTable.lst. The delete handlers remove
' files with the Windows SHFileOperation call and rewrite or empty the list file, and the refresh
' handlers call CatalogFileReWrite per file and report counts. Window bounds live in Shared
' fields, saved on FormClosed and reapplied on the next Load.
Option Strict Off
Option Explicit On
Public Class frmCatalogTable
	Inherits System.Windows.Forms.Form
    '-------------------------------------------------------------------------------
    '　機能：詳細表示ボタンクリック処理（選択項目）
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub cmdInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInfo.Click
        ' A selection is required because the paths handed to the detail dialog come from the
        ' first selected row.
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目を選択してください。", "Sky-eye", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Only the first selected row is used, even when several are selected. All three values
        ' are set before ShowDialog, so they are in place when the dialog opens.
        CatalogInfoCallFrom = CallFromWhere.From_Catalogtable
        ' サムネイルファイルのフルパスを教える
        emCatalogFilePath = CatalogFolderPath & ListView1.SelectedItems(0).Text
        ' フォルダパスを教える
        emstrFolderPath = ListView1.SelectedItems(0).SubItems(1).Text

        ' ShowDialog is modal, so this handler does not return until the detail dialog is closed.
        frmCatalogInfo.ShowDialog()
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：削除ボタンクリック処理（選択項目）
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub cmdItemsDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdItemsDelete.Click
        ' Idx, tmpCatalogFile and tmpFolderPath are parallel arrays filled in the same pass and
        ' indexed by itemNum, so entry n of each belongs to the same selected row.
        Dim Idx() As Integer = Nothing      '項目番号(リストビューで保持)
        Dim tmpCatalogFile() As String = Nothing   'サムネイル一時ファイル名
        Dim tmpFolderPath() As String = Nothing   '縮小画像フォルダパス
        Dim SrtIdx As Integer
        Dim itemNum As Integer
        Dim flagDelete() As Boolean     '削除成功フラグ
        Dim tmpMsg As String
        Dim wFlags As Integer
        Dim SHFileOp As SHFILEOPSTRUCT
        Dim tmpStr As String
        Dim tmpPhmName As String
        Dim removedNum As Integer      'リストビューから消去した項目数

        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目を選択してください。", "Sky-eye", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        '表示されている縮小画像ファイルを削除
        '①選択項目を配列に持つ
        '②フォルダ内のファイルを削除
        '③削除に失敗したファイルをメッセージ表示

        itemNum = 0
        With ListView1
            '選択項目は1項目しか無いはずだが一応複数を前提に処理する
            For SrtIdx = 0 To .SelectedItems.Count - 1
                ' Each pass grows the arrays by one with ReDim Preserve, so after the loop itemNum
                ' equals SelectedItems.Count.
                ReDim Preserve Idx(itemNum)
                ReDim Preserve tmpCatalogFile(itemNum)
                ReDim Preserve tmpFolderPath(itemNum)
                Idx(itemNum) = .SelectedIndices(SrtIdx)
                tmpCatalogFile(itemNum) = .SelectedItems(SrtIdx).Text
                tmpFolderPath(itemNum) = .SelectedItems(SrtIdx).SubItems(1).Text
                itemNum = itemNum + 1
            Next SrtIdx

            '配列の要素数を設定
            ReDim flagDelete(.SelectedItems.Count - 1)
            ' The flags are combined by addition, which equals a bitwise Or only because each FOF_
            ' value is a distinct bit added once; adding one twice would set a different bit.
            wFlags = FOF_SILENT
            wFlags = wFlags + FOF_NOCONFIRMATION
            wFlags = wFlags + FOF_NOERRORUI

            ' The structure fields that do not change per file are set once here, and only pFrom
            ' is replaced inside the loop.
            SHFileOp.hwnd = Me.Handle.ToInt32
            SHFileOp.wFunc = FO_DELETE
            SHFileOp.fFlags = wFlags

            For SrtIdx = 0 To .SelectedItems.Count - 1
                tmpPhmName = .SelectedItems(SrtIdx).Text
                ' A row whose file is already missing keeps flagDelete False, so it stays in the
                ' list and is named in the failure message below.
                If IO.File.Exists(CatalogFolderPath & tmpPhmName) Then
                    '過去の処理ゴミtype.phm の削除、常にごみ箱を経由せず削除とする。shift+deleteキーのようなものか。
                    SHFileOp.pFrom = CatalogFolderPath & tmpPhmName & vbNullChar & vbNullChar
                    ' SHFileOperation returns 0 on success. pFrom ends in two null characters
                    ' because the call reads a list of null-terminated names that ends with an
                    ' empty one.
                    If SHFileOperation(SHFileOp) = 0 Then
                        flagDelete(SrtIdx) = True
                        ' The number is the text before the first dot, passed through Val and back
                        ' to a string, which drops the zero padding: "0000012.phm" gives "12".
                        ' That value is handed to frmMain.CatalogTableReWrite along with the path
                        ' of CatalogTable.lst.
                        tmpStr = Val(tmpPhmName.Substring(0, tmpPhmName.IndexOf("."))).ToString
                        '-------------------------
                        '   Indexからファイル名を探す
                        '-------------------------------------
                        frmMain.CatalogTableReWrite(CatalogFolderPath & "CatalogTable.lst", False, vbNullChar, tmpStr)
                    Else
                        ' This flag marks the failure, so the row stays listed and its name goes
                        ' into the message.
                        flagDelete(SrtIdx) = False
                    End If
                End If
            Next SrtIdx

            '削除できた項目をリストビューから消去
            For SrtIdx = 0 To itemNum - 1
                ' Rows are removed only after every file has been processed, because the delete
                ' loop reads SelectedItems by position and removing rows during it would shift
                ' those positions.
                If flagDelete(SrtIdx) Then
                    .Items.RemoveAt(Idx(SrtIdx) - removedNum)
                    ' Each RemoveAt shifts later rows up by one. Each stored index is lowered by
                    ' the number of rows removed so far, as the indices ascend. Example: indices
                    ' 3, 5 and 8, all deleted, are removed at 3, then 4, then 6.
                    removedNum = removedNum + 1
                End If
            Next SrtIdx

            '削除に失敗したファイルのメッセージの作成
            tmpMsg = String.Empty
            ' Failed names are joined one per line, and the closing sentence is appended below
            ' only when at least one name was added.
            For SrtIdx = 0 To itemNum - 1
                If Not flagDelete(SrtIdx) Then tmpMsg = tmpMsg & tmpCatalogFile(SrtIdx) & vbNewLine
            Next SrtIdx
            '失敗したファイルが有る場合メッセージボックス表示
            Me.Cursor = Cursors.Default
            ' An empty message means every selected file was deleted, so nothing is shown.
            If tmpMsg <> String.Empty Then
                tmpMsg = tmpMsg & "のサムネイル一時ファイルの削除に失敗しました。"
                MessageBox.Show(tmpMsg, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：削除ボタンクリック処理（全項目）
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub cmdAllDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllDelete.Click
        Dim fCount As Integer
        Dim wFlags As Integer
        Dim SHFileOp As SHFILEOPSTRUCT
        Dim srcFiles() As String

        ' This handler asks for no selection and no confirmation, and acts on every .phm file in
        ' the folder.
        Me.Cursor = Cursors.WaitCursor

        If IO.Directory.Exists(CatalogFolderPath) Then                     'フォルダ取得
            ' GetFiles returns full paths, and TopDirectoryOnly leaves subfolders untouched.
            srcFiles = IO.Directory.GetFiles(CatalogFolderPath, "*", IO.SearchOption.TopDirectoryOnly)

            For fCount = 0 To srcFiles.Length - 1
                ' GetExtension reads only the text after the last dot, so the prefixed folder path
                ' does not change the test. ToUpper makes the match ignore case, so ".phm" and
                ' ".PHM" both pass.
                If IO.Path.GetExtension(CatalogFolderPath & srcFiles(fCount)).ToUpper = ".PHM" Then

                    'narrowImageFileに該当するファイルがある場合削除
                    wFlags = FOF_SILENT
                    wFlags = wFlags + FOF_NOCONFIRMATION
                    wFlags = wFlags + FOF_NOERRORUI

                    SHFileOp.hwnd = Me.Handle.ToInt32
                    SHFileOp.wFunc = FO_DELETE
                    SHFileOp.fFlags = wFlags
                    SHFileOp.pFrom = srcFiles(fCount) & vbNullChar & vbNullChar
                    ' The result of the call is not checked here, and the list view and list file
                    ' are cleared below whatever it returns.
                    SHFileOperation(SHFileOp)

                End If
            Next fCount
        End If

        'リストボックスをクリア
        ListView1.Items.Clear()
        '一覧ファイルを空にする
        If IO.Directory.Exists(CatalogFolderPath) Then
            ' A StreamWriter opened with append False truncates the file, or creates it if it is
            ' missing, so closing it at once leaves CatalogTable.lst empty.
            With New IO.StreamWriter(CatalogFolderPath & "CatalogTable.lst", False, System.Text.Encoding.GetEncoding("shift_jis"))
                .Close()
            End With
        End If
        Me.Cursor = Cursors.Default
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：情報更新ボタンクリック処理（選択項目）
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click

        '選択項目のサムネイル一時ファイル情報の再検索
        '選択されているリスト項目の作成
        '選択項目のフォルダ、phm名を配列として持つ

        Dim tmpCatalogFile As String
        ' ctalogname and ctalogfoldername are parallel arrays holding the file name and folder
        ' path of each selected row.
        Dim ctalogname() As String = Nothing
        Dim ctalogfoldername() As String = Nothing
        Dim FileCount() As Integer
        Dim i As Integer
        Dim SrtIdx As Integer
        Dim tmpMsg As String = String.Empty

        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目を選択してください。", "Sky-eye", _
               MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        SrtIdx = 0
        Dim strDeleted As String
        Dim ctalogBackupString As String
        Dim strNotOne As String
        With ListView1
            '選択項目の数だけループ
            For i = 0 To .SelectedItems.Count - 1
                ReDim Preserve ctalogname(SrtIdx)
                ReDim Preserve ctalogfoldername(SrtIdx)
                ctalogname(SrtIdx) = .SelectedItems(i).Text
                ctalogfoldername(SrtIdx) = .SelectedItems(i).SubItems(1).Text
                SrtIdx = SrtIdx + 1
            Next i
        End With

        ' The selection check above guarantees SrtIdx is at least 1, so FileCount gets at least
        ' one element.
        ReDim FileCount(SrtIdx - 1)
        '各PHMファイルを調査し、縮小画像を削除
        For i = 0 To SrtIdx - 1
            tmpCatalogFile = CatalogFolderPath & ctalogname(i)
            ' When the file is missing, FileCount(i) stays 0 and the row is reported below as
            ' having nothing to remove.
            If IO.File.Exists(tmpCatalogFile) Then
                ' CatalogFileReWrite receives the catalog file and the folder path shown in its
                ' row, and its return value is reported below as the number of images removed from
                ' that file.
                FileCount(i) = CatalogFileReWrite(tmpCatalogFile, ctalogfoldername(i))
            End If
        Next i

        ctalogBackupString = "ファイルから"
        strDeleted = "枚の縮小画像を削除しました。"
        strNotOne = "ファイル中に削除すべき縮小画像は見つかりませんでした。"

        ' One message line is built for each selected row, so the dialog below is always shown,
        ' even when nothing was removed.
        For i = 0 To SrtIdx - 1
            If FileCount(i) <> 0 Then
                tmpMsg = tmpMsg & "'" & ctalogname(i) & "'" & ctalogBackupString & FileCount(i) & strDeleted & vbNewLine
            Else
                tmpMsg = tmpMsg & "'" & ctalogname(i) & "'" & strNotOne & vbNewLine
            End If
        Next

        Me.Cursor = Cursors.Default

        MessageBox.Show(tmpMsg, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：情報更新ボタンクリック処理（全項目）
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub cmdAllRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllRefresh.Click
        Me.Cursor = Cursors.WaitCursor

        Dim fCatalogFileName As String
        Dim FileCount As Integer = 0
        Dim fCount As Integer
        Dim tmpMsg As String

        With ListView1
            ' The loop counts from 1, so each lookup subtracts 1 to get the zero-based item index.
            For fCount = 1 To .Items.Count
                fCatalogFileName = CatalogFolderPath & .Items.Item(fCount - 1).Text
                If IO.File.Exists(fCatalogFileName) Then
                    ' The counts from all rows are summed into one total, so the message gives no
                    ' per-file breakdown.
                    FileCount = FileCount + CatalogFileReWrite(fCatalogFileName, .Items.Item(fCount - 1).SubItems(1).Text)
                End If
            Next fCount
        End With

        If FileCount <> 0 Then
            tmpMsg = "全ファイル中から合計" & FileCount & "枚の縮小画像を削除しました。"
        Else
            tmpMsg = "全ファイル中に削除すべき縮小画像は見つかりませんでした。"
        End If
        Me.Cursor = Cursors.Default
        MessageBox.Show(tmpMsg, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：フォームクリック処理「閉じる」
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub cmd閉じる_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd閉じる.Click
        ' The expiry choice is saved only here, so the next Load selects it again. Closing the
        ' window any other way does not save it.
        CatalogFileValidTimeIndex = ComboDate.SelectedIndex

        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：コンボボックス選択時イベント
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub ComboDate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboDate.SelectedIndexChanged
        ' FlagCombo is True while Load adds and selects the combo items, so focus moves to the
        ' close button only on a change made by the user.
        If FlagCombo = False Then
            cmd閉じる.Focus()
        End If
    End Sub

    Private Sub frmCatalogTable_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles Me.FormClosing
        ' The rows are cleared on closing, and the Shown handler clears the list again before it
        ' reloads.
        ListView1.Items.Clear()
    End Sub

    Private Sub frmCatalogTable_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Load resets FlagFormShown, so the list is filled once per load, and Resize skips its
        ' layout until this flag is set.
        If Not FlagFormShown Then
            With ListView1
                ' The selection is hidden while the list is rebuilt and shown again once it is
                ' sorted.
                .HideSelection = True
                ' ListViewをクリア
                .Items.Clear()

                '********************************************************************************
                'ファイルがある場合⇒
                '　ファイル名を取得する
                '　ファイル数だけループ
                '　　ファイルを読み込みListViewに表示
                '
                'ファイルが無い場合⇒
                '　なにもしない
                '********************************************************************************
                ' サムネイルファイル一覧(phm)を取り込む
                If IO.File.Exists(CatalogFolderPath & "CatalogTable.lst") Then
                    Call EnumCatalogFile(CatalogFolderPath & "CatalogTable.lst")
                End If

                ' EnumCatalogFile leaves Sorting set to Ascending, so this Sort orders the rows by
                ' file name.
                .Sort()
                .HideSelection = False
                ' FocusedItem is set only when there is a row, because Items(0) on an empty list
                ' raises an error.
                If .Items.Count <> 0 Then .FocusedItem = .Items(0)
                .MultiSelect = True

            End With
            FlagFormShown = True
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：サムネイルファイル一覧の読み込み
    '　引数：一覧ファイルのパス
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub EnumCatalogFile(tmpFilePath As String)
        ' Any runtime error jumps to L0, which closes the reader and leaves without raising the
        ' error to the caller.
        On Error GoTo L0
        Dim itemStr As String
        Dim itemsCount As Integer
        Dim radioQ As Integer
        Dim tmpStr As String
        Dim listViewNum As Integer
        Dim readReturnValueStream As IO.StreamReader

        readReturnValueStream = New IO.StreamReader(tmpFilePath, System.Text.Encoding.GetEncoding("shift_jis"))

        ' The list file alternates lines: odd lines (radioQ 1, 3, 5…) hold a number, and each even
        ' line holds the folder path that goes with the number before it.
        itemsCount = 0
        '項目のインデックス番号
        'リストの1番目に表示される項目を0とする
        listViewNum = 0
        ' RadioQの値
        radioQ = 1
        ' Sorting is switched off while rows are added so each new row stays at the end. That
        ' keeps lv.Items(listViewNum) pointing at the row just added.
        Dim lv As ListView = ListView1
        ' ListViewの変更を保留する
        lv.Sorting = System.Windows.Forms.SortOrder.None

        ' BeginUpdate stops the control from redrawing until EndUpdate below, so the rows do not
        ' repaint one by one.
        lv.BeginUpdate()

        'サムネイルファイル一覧を取り込み
        While readReturnValueStream.Peek > -1
            itemStr = readReturnValueStream.ReadLine()

            ' A pair is used only on its even line when the number is not 0 and the path is not
            ' empty. Example: the lines "12" and "D:\Pics" give "0000012.phm", shown with the
            ' folder "D:\Pics" if that file exists.
            If radioQ Mod 2 = 0 AndAlso itemsCount <> 0 AndAlso itemStr <> "" Then
                tmpStr = String.Format("{0:D7}", itemsCount) & ".phm"

                If IO.File.Exists(CatalogFolderPath & tmpStr) Then
                    lv.Items.Add(tmpStr)

                    ' The sub-items fill the columns after the name: folder, size, then last write
                    ' time.
                    lv.Items(listViewNum).SubItems.Add(itemStr)
                    lv.Items(listViewNum).SubItems.Add(GetFileSize(CatalogFolderPath & tmpStr))
                    lv.Items(listViewNum).SubItems.Add(GetCatalogFileLastWriteTime(CatalogFolderPath & tmpStr))
                    ' next number
                    listViewNum = listViewNum + 1
                End If
            End If

            If radioQ Mod 2 = 1 Then
                ' Val reads the leading numeric part of the line, so a line with no number gives 0
                ' and its pair is skipped.
                itemsCount = CInt(Val(itemStr))
            End If

            radioQ = radioQ + 1
        End While

        'ソート
        ' ListViewの変更を再開する
        lv.Sorting = System.Windows.Forms.SortOrder.Ascending
        ' The names are zero-padded to seven digits, so text order matches number order:
        ' "0000009.phm" sorts before "0000010.phm".
        lv.Sort()
        lv.EndUpdate()
        ' 一旦複数選択を無効にし、項目を選択状態にする
        lv.MultiSelect = False
        ' MultiSelect is off while this line runs so that only the first row ends up selected. If
        ' no row was added, Items(0) raises an error and control goes to L0.
        lv.Items.Item(0).Selected = True
        ' 複数選択を有効にする
        lv.MultiSelect = True
        ' Select gives the list view keyboard focus, so the Delete key handler acts on it at once.
        lv.Select()


        'サムネイルファイル一覧変換ファイル　クローズ
        readReturnValueStream.Close()

        ' Exit Sub keeps the normal path from falling through into L0 and closing the reader a
        ' second time.
        Exit Sub
L0:
        'サムネイルファイル一覧変換ファイル　クローズ
        readReturnValueStream.Close()
    End Sub


    ''<summary>サムネイルファイルの最終更新日時を返す</summary>
    ''<param></param>
    Private Function GetCatalogFileLastWriteTime(tmpFileName As String) As String
        ' CStr formats the date and time using the current culture's settings.
        Return CStr(IO.File.GetLastWriteTime(tmpFileName))
    End Function


    ''<summary>ファイルサイズを返す</summary>
    ''<param name="tmpFilePath"></param>
    Private Function GetFileSize(tmpFilePath) As String
        ' The parameter has no declared type, so it is an Object under Option Strict Off and is
        ' converted with CStr here.
        Dim fileInfo As IO.FileInfo = New IO.FileInfo(CStr(tmpFilePath))

        Dim intValue As Integer = CInt(fileInfo.Length)

        ' Adds 1023 and divides as integers, rounding up. So 600 bytes shows "1KB", 1,025
        ' bytes shows "2KB" and an empty file shows "0KB". From 1024 KB on, the value is shown in
        ' MB: 2,000,000 bytes gives 1954 KB, and 1954 / 1024 ≈ 1.91 gives "2MB".
        intValue = (intValue + 1023) \ 1024
        If intValue < 1024 Then
            GetFileSize = intValue.ToString + "KB"
        Else
            ' The / operator gives a Double, and CInt rounds a half to the even number: 1536 KB
            ' gives 1.5 and so "2MB", while 2560 KB gives 2.5 and also "2MB".
            intValue = CInt(intValue / 1024)
            GetFileSize = intValue.ToString + "MB"
        End If
    End Function

    ''<summary>フォームのロード時の処理</summary>
    ''<param></param>
    Private Sub frmCatalogTable_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Resetting the flag lets Shown fill the list again and keeps Resize from laying out until
        ' then.
        FlagFormShown = False

        Dim strAppDataPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        ' The separator is appended only when it is missing, so the path never ends up with a
        ' doubled separator.
        If strAppDataPath.Substring(strAppDataPath.Length - 1, 1) <> strPathSeparatorChar Then strAppDataPath = strAppDataPath & strPathSeparatorChar
        strAppDataPath = strAppDataPath & "Sky-eye" & strPathSeparatorChar

        ' CatalogFolderPath always ends in a separator, so every other method appends file names
        ' to it directly.
        CatalogFolderPath = strAppDataPath & "Thumb" & strPathSeparatorChar
        lblCatalogFolder.Text = CatalogFolderPath

        '一時ファイル有効期限のコンボボックス作成
        FlagCombo = True
        With ComboDate
            .Items.Add("30日")
            .Items.Add("90日")
            .Items.Add("180日")
            .Items.Add("365日")
            .Items.Add("無期限")

            ' CatalogFileValidTimeIndex must be -1 or from 0 to 4 for these five items; any other
            ' value makes the SelectedIndex setter throw.
            .SelectedIndex = CatalogFileValidTimeIndex
        End With
        FlagCombo = False

        ' The Shared fields outlive this instance, so the first load centers the form and later
        ' loads restore the bounds saved by FormClosed.
        If FlagCatalogTableOnceLoad Then
            If CatalogTableWindowState = System.Windows.Forms.FormWindowState.Normal _
              Or CatalogTableWindowState = System.Windows.Forms.FormWindowState.Minimized Then
                ' A form closed while minimized is restored to its saved normal bounds and opened
                ' in the Normal state.
                Me.SetBounds(CatalogTableLeft, CatalogTableTop, CatalogTableWidth, CatalogTableHeight)
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            ElseIf CatalogTableWindowState = System.Windows.Forms.FormWindowState.Maximized Then
                ' Leftが元のままだと表示しないので
                Me.Location = New Point(CatalogTableLeft, CatalogTableTop)
                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            End If
        Else
            ' 一度もロードされなかった場合
            CatalogTableWindowState = System.Windows.Forms.FormWindowState.Normal
            ' The / operator gives a Double, which is converted to Integer here. Example: frmMain
            ' 1200 wide and this form 800 wide give a left edge of 200.
            Me.SetBounds((frmMain.Width - Me.Width) / 2, (frmMain.Height - Me.Height) / 2, Me.Width, Me.Height)
        End If

        'ボタンの配置を設定
        cmdPanel.Left = Me.ClientRectangle.Width - BT - cmdPanel.Width
        cmdPanel.Top = Me.ClientRectangle.Height - cmdPanel.Height
        '
        ListView1.Width = Me.ClientRectangle.Width - BT * 2
        '
        ListView1.Height = Me.ClientRectangle.Height - ListView1.Top - BT - cmdPanel.Height
        '
        lblCatalogFolder.Width = Me.ClientRectangle.Width - BT - lblCatalogFolder.Left

        PanelCombo.Left = 16
        PanelCombo.Top = Me.ClientRectangle.Height - PanelCombo.Height

        'リストビュー項目幅の指定・サムネイル一時ファイルの一覧リストのサイズ設定
        Dim tmpListViewWidth As Integer
        With ListView1
            .Visible = False
            ' The list is hidden while its columns are rebuilt. The four widths take 15%, 50%, 15%
            ' and 20% of the list width, which adds up to 100%: at 868 pixels they are 130, 434,
            ' 130 and 174.
            .MultiSelect = False

            tmpListViewWidth = .Width
            .Columns.Clear()
            .Columns.Add("名前", CInt(0.15 * tmpListViewWidth), HorizontalAlignment.Left)
            .Columns.Add("フォルダ", CInt(0.5 * tmpListViewWidth), HorizontalAlignment.Left)
            .Columns.Add("ファイルサイズ", CInt(0.15 * tmpListViewWidth), HorizontalAlignment.Left)
            .Columns.Add("更新日時", CInt(0.2 * tmpListViewWidth), HorizontalAlignment.Left)

            .Visible = True
            .Refresh()
        End With


        ' This flag is set only after the first full load, so the centering branch above runs only
        ' once.
        FlagCatalogTableOnceLoad = True
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：フォームサイズ変更時処理
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub frmCatalogTable_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        ' Below the minimum size, or before Shown has filled the list, the layout is left as it
        ' is, since Load has already laid it out once.
        If Me.Height < HeightLimit Or Me.Width < WidthLimit Then Exit Sub
        If FlagFormShown = False Then Exit Sub

        'ボタンの配置を設定
        cmdPanel.Left = Me.ClientRectangle.Width - BT - cmdPanel.Width
        cmdPanel.Top = Me.ClientRectangle.Height - cmdPanel.Height
        '
        ListView1.Width = Me.ClientRectangle.Width - BT * 2
        '
        ListView1.Height = Me.ClientRectangle.Height - ListView1.Top - BT - cmdPanel.Height
        '
        lblCatalogFolder.Width = Me.ClientRectangle.Width - BT - lblCatalogFolder.Left

        PanelCombo.Left = 16
        PanelCombo.Top = Me.ClientRectangle.Height - PanelCombo.Height

        'リストビュー項目幅の指定・サムネイル一時ファイルの一覧リストのサイズ設定
        Dim tmpListViewWidth As Integer
        With ListView1
            .Visible = False
            .MultiSelect = True

            tmpListViewWidth = .Width
            .Columns.Clear()
            .Columns.Add("名前", CInt(0.15 * tmpListViewWidth), HorizontalAlignment.Left)
            .Columns.Add("フォルダ", CInt(0.5 * tmpListViewWidth), HorizontalAlignment.Left)
            .Columns.Add("ファイルサイズ", CInt(0.15 * tmpListViewWidth), HorizontalAlignment.Left)
            .Columns.Add("更新日時", CInt(0.2 * tmpListViewWidth), HorizontalAlignment.Left)

            .Visible = True
            .Refresh()
        End With
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：クリック画面でのウィンドウサイズ記憶
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub frmCatalogTable_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The state and position are stored in Shared fields, so the next Load of this form can
        ' restore them.
        CatalogTableWindowState = WindowState

        If CatalogTableWindowState = FormWindowState.Minimized Then
            ' When the form is minimized, its Left and Top do not give the normal position, so
            ' RestoreBounds is used instead.
            CatalogTableLeft = Me.RestoreBounds.Left
            CatalogTableTop = Me.RestoreBounds.Top
        Else
            CatalogTableLeft = Me.Left
            CatalogTableTop = Me.Top
        End If
        ' The size is saved only when the form is not maximized, so the last normal size is kept.
        ' Sizes at or below the limits are saved as the limit: a width of 700 is saved as 800.
        If CatalogTableWindowState <> FormWindowState.Maximized Then
            If Me.Width > WidthLimit Then
                CatalogTableWidth = Me.Width
            Else
                CatalogTableWidth = WidthLimit
            End If

            If Me.Height > HeightLimit Then
                CatalogTableHeight = Me.Height
            Else
                CatalogTableHeight = HeightLimit
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：リストビューダブルクリック時処理
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' This does the same as the detail button, but with no selection it does nothing instead
        ' of showing a prompt.
        If ListView1.SelectedItems.Count <> 0 Then
            CatalogInfoCallFrom = CallFromWhere.From_Catalogtable
            ' サムネイルファイルのフルパスを教える
            emCatalogFilePath = CatalogFolderPath & ListView1.SelectedItems(0).Text
            ' フォルダパスを教える
            emstrFolderPath = ListView1.SelectedItems(0).SubItems(1).Text

            Call frmCatalogInfo.ShowDialog()
        End If
    End Sub
    '-------------------------------------------------------------------------------
    '　機能：リストビューキー押下時処理
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub ListView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        Dim KeyCode As Short = e.KeyCode
        If (KeyCode = System.Windows.Forms.Keys.Delete) Then
            ' PerformClick runs the delete button's handler, including its selection check and the
            ' failure message.
            cmdItemsDelete.PerformClick()
        End If
    End Sub

#Region "Windows フォームデザイナで生成されたコード "
	''' <summary>
	''' These Shared fields are shared by every instance and survive after the form closes.
	''' FormClosed writes them and Load reads them.
	''' </summary>
	Private Shared CatalogTableLeft As Integer
    Private Shared CatalogTableTop As Integer
    Private Shared CatalogTableWidth As Integer
    Private Shared CatalogTableHeight As Integer
    Private Shared CatalogTableWindowState As System.Windows.Forms.FormWindowState

    Private Shared FlagCatalogTableOnceLoad As Boolean '中央の表示位置を求める計算（１回のみ）を行う場合はTrue
    ''' <summary>
    ''' CatalogFolderPath is set in Load and ends in a separator, and every file path in this form
    ''' is built from it.
    ''' </summary>
    Private CatalogFolderPath As String
    ''' <summary>
    ''' emCatalogFilePath and emstrFolderPath are set from the first selected row just before the
    ''' detail dialog opens.
    ''' </summary>
    Public emCatalogFilePath As String
	Public emstrFolderPath As String

    Private FlagFormShown As Boolean
    Private FlagCombo As Boolean ' ComboDate変更時

    '定数としてボタンのサイズを取得
    Private Const WidthLimit As Integer = 800
    ''' <summary>
    ''' WidthLimit and HeightLimit are the minimum sizes below which Resize skips its layout and
    ''' FormClosed saves the limit instead.
    ''' </summary>
    Private Const HeightLimit As Integer = 400
    ''' <summary>
    ''' BT is the margin in pixels between the controls and the edges of the client area.
    ''' </summary>
    Private Const BT As Integer = 16

#End Region
End Class
