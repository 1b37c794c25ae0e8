' A small modal dialog that asks for a folder name and then either creates a new folder or renames
' an existing one, in one of four modes read from cPublicVar.m_FlagMessagefrm. Load uses the mode
' to set the caption, the prompt and the starting text, and presets the shared result
' mDrawPicture.m_ReturnDialog to Cancel. The text box handlers keep OK enabled only while the name
' is non-empty and stop slash characters from being typed. OK_Click validates the name, creates
' the folder or renames it through the shell call SHFileOperation, refreshes frmMain and sets the
' result to OK. The folder to act on comes from mDrawPicture.m_strNodePath in the tree-view modes
' and from frmMain.WorkIndex in the thumbnail modes, so both the mode and that source must be set
' before the form is shown.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' The outcome of the dialog is written to the shared mDrawPicture.m_ReturnDialog rather than to
''' this form's own DialogResult, so anything that needs to know whether the user confirmed must
''' read that shared value.
''' </summary>
Public Class frmMessage

    ''' <summary>
    ''' Chosen per mode in Load and reused as the title of most warning boxes and of the exception
    ''' message in OK_Click; it stays empty for a mode that none of the Load cases handles.
    ''' </summary>
    Private strCaption As String       '表題名
    ''' <summary>
    ''' False from Load until the first Shown event has selected the name, then True, so the
    ''' select-all in Shown is done only once per form.
    ''' </summary>
    Private FlagFormLoad As Boolean    'フォームロード時のフラグ
    Private PicNum As Integer
    Private objTreeView As TV
    ''' <summary>
    ''' The folder name as first shown in the box, set only in the two rename modes; OK_Click
    ''' compares the typed name with it using a case-sensitive Equals, so "Photos" against "photos"
    ''' counts as a change.
    ''' </summary>
    Private orgName As String

    '************************************************************************************************
    '　処理概要
    '　　　OKボタンペイント
    '　機能
    '　　　なし
    '　備考
    '　　　th_Sub(OutlookBarのアイコンを描く)
    '************************************************************************************************
    Private Sub btnOK_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        '******　変数宣言　**********************************************************************

        '******　処理開始　**********************************************************************
        'OKボタンにアイコンを描く
        mDrawPicture.btnOKDrawIcon(sender, e.Graphics)

    End Sub

    '************************************************************************************************
    '　処理概要
    '　　　キャンセルボタンペイント
    '　機能
    '　　　なし
    '　備考
    '　　　th_Sub(OutlookBarのアイコンを描く)
    '************************************************************************************************
    Private Sub btnCancel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        '******　変数宣言　**********************************************************************

        '******　処理開始　**********************************************************************
        'キャンセルボタンにアイコンを描く
        mDrawPicture.btnCancelDrawIcon(sender, e.Graphics)

    End Sub

    '************************************************************************************************
    '　処理概要
    '　　　キャンセルクリック
    '　機能
    '　　　なし
    '　備考
    '************************************************************************************************
    Private Sub キャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '******　変数宣言　**********************************************************************

        '******　処理開始　**********************************************************************
        'キャンセル設定
        mDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel
        'フェードアウト処理
        DoOpacity(Me)
        '画面を閉じる
        Me.Close()

    End Sub

    '************************************************************************************************
    '　処理概要
    '　　　ファイル名禁止文字チェック
    '　機能
    '　　　禁止文字が含まれていれば False を返し、その文字を inValidString に設定する
    '　備考
    '　　　なし
    '************************************************************************************************
    Public Function IsFileNameValid(ByVal strFileName As String, ByRef inValidString As String) As Boolean
        ' The characters are tested in the order of the array from GetInvalidFileNameChars, not by
        ' their position in the name, so when a name holds two bad characters the one listed first
        ' in that array is reported. On Windows the array includes both slashes, the colon, '*',
        ' '?', quotes, angle brackets, '|' and control characters. An empty name passes, and
        ' inValidString is left unchanged when True is returned.
        For Each cInvalidChar As Char In System.IO.Path.GetInvalidFileNameChars()
            If strFileName.IndexOf(cInvalidChar) > -1 Then
                inValidString = cInvalidChar.ToString
                Return False
            End If
        Next
        Return True
    End Function

    '************************************************************************************************
    '　処理概要
    '　　　OK
    '　機能
    '　　　なし
    '　備考
    '　　　
    '************************************************************************************************
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'ワークパス
        Dim strPath As String
        '名前変更時　親パス
        Dim strNewParentPath As String
        '名前変更時　名前
        Dim strNewName As String
        '名前変更時　旧フォルダ名
        Dim strOldName As String
        '名前変更時　旧パス
        Dim strOldPath As String
        '名前変更時　新パス
        Dim strNewPath As String
        'ディレクトリ情報
        Dim objDir As DirectoryInfo
        ' Filled in only in the two rename branches and handed to SHFileOperation there; the
        ' create branches do not use it.
        Dim SEOS As mDrawPicture.SHFILEOPSTRUCT
        ' Any exception in the body, whether from CreateDirectory, the shell call, the main form
        ' refresh or a Substring on an empty path, shows its message and closes the form; one
        ' raised before the final assignment leaves m_ReturnDialog at the Cancel value preset in
        ' Load.
        Try
            SEOS = New mDrawPicture.SHFILEOPSTRUCT
            Dim intRet As Integer
            Dim inValidStr As String
            inValidStr = String.Empty
            Dim status As cPublicVar.MessageFrom
            status = cPublicVar.m_FlagMessagefrm
            '禁止文字チェック
            If IsFileNameValid(Me.txtFolderName.Text, inValidStr) = False Then
                Dim msg As String
                msg = "フォルダ名に使用できない文字""" & inValidStr & """が含まれています。" & _
                      "再度設定し直してください。"
                ' SelectAll and then Select highlight the whole name and give the box focus so the
                ' user can retype at once; Return keeps the dialog open with the result unchanged.
                Me.txtFolderName.SelectAll()
                Me.txtFolderName.Select()
                MessageBox.Show(msg, "Sky-eye", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Return
            End If
            ' Each branch either exits early so the user can correct the name, closes with Cancel
            ' when the shell rename fails, or falls through to the common OK result below; Case
            ' Else goes straight to OK.
            Select Case cPublicVar.m_FlagMessagefrm
                '■■　ツリービューから新規フォルダ指定　■■
                Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder
                    '入力値取得
                    strNewName = Me.txtFolderName.Text
                    ' OK is disabled while the box is empty, so this is a second guard for the
                    ' same case.
                    If strNewName = String.Empty Then
                        'ファイル名が入力されていない場合
                        MessageBox.Show("フォルダ名を入力して下さい。", _
                                        strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    'パス取得
                    strNewParentPath = mDrawPicture.m_strNodePath
                    '末尾に"\"が無ければ追加
                    If strNewParentPath.Substring(strNewParentPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
                        strNewParentPath = strNewParentPath & mDrawPicture.strPathSeparatorChar
                    End If
                    strNewPath = strNewParentPath & strNewName
                    '末尾に"\"が無ければ追加
                    If strNewPath.Substring(strNewPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
                        strNewPath = strNewPath & mDrawPicture.strPathSeparatorChar
                    End If
                    '同名のフォルダが存在するどうかチェック
                    If mDrawPicture.DirectoryExists(strNewPath, False) Then
                        'フォルダ存在
                        MessageBox.Show("指定されたフォルダと同名のフォルダは既に存在します。" _
                                    & "別のフォルダ名を入力して下さい。", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '選択部
                        Me.txtFolderName.SelectAll()
                        '選択範囲
                        Me.txtFolderName.Select()
                        Exit Sub
                    Else
                        ' In this branch the form fades before the folder is created and the main
                        ' view refreshed; the thumbnail branch creates the folder first.
                        DoOpacity(Me)
                        'フォルダ作成
                        My.Computer.FileSystem.CreateDirectory(strNewPath)
                        ' The wait cursor is set on the main form only for the time DoRefresh runs
                        ' and is reset straight after.
                        frmMain.Cursor = Cursors.WaitCursor
                        'treeView更新
                        frmMain.DoRefresh(True, True)
                        frmMain.Cursor = Cursors.Default
                    End If
                    '■■　ツリービューフォルダ名変更　■■
                Case cPublicVar.MessageFrom.mm_TV1FolderReName
                    '入力値取得
                    strNewName = Me.txtFolderName.Text
                    ' orgName is set in Load for this mode. Only an unchanged name closes here; a
                    ' change in letter case goes on to the rename.
                    If Me.orgName.Equals(strNewName) Then
                        ' Closing here leaves m_ReturnDialog at the Cancel preset from Load, so
                        ' confirming an unchanged name reports Cancel, not OK.
                        Me.Close()
                        Exit Sub
                    End If
                    ' Checked after the unchanged-name test, so the empty case can only be reached
                    ' when the original name was not empty.
                    If strNewName = String.Empty Then
                        'ファイル名が入力されていない場合
                        MessageBox.Show("フォルダ名を入力して下さい。", _
                                        strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '末尾に"\"があれば切り取る
                    If strNewName.Substring((strNewName.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                        strNewName = strNewName.Substring(0, strNewName.Length - 1)
                    End If
                    '旧フォルダ名取得
                    strOldName = New DirectoryInfo(mDrawPicture.m_strNodePath).Name
                    '末尾に"\"があれば切り取る
                    If strOldName.Substring((strOldName.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                        strOldName = strOldName.Substring(0, strOldName.Length - 1)
                    End If
                    '旧フォルダパス取得
                    strOldPath = mDrawPicture.m_strNodePath
                    '末尾に"\"があれば切り取る
                    If strOldPath.Substring((strOldPath.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                        strOldPath = strOldPath.Substring(0, strOldPath.Length - 1)
                    End If
                    '親パス
                    strNewParentPath = mDrawPicture.GetParentFolderPath(strOldPath)
                    '末尾に"\"が無ければ追加
                    If strNewParentPath.Substring(strNewParentPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
                        strNewParentPath = strNewParentPath & mDrawPicture.strPathSeparatorChar
                    End If
                    '旧フォルダパス
                    strOldPath = strOldPath & mDrawPicture.strPathSeparatorChar
                    '新フォルダパス
                    strNewPath = strNewParentPath & strNewName & mDrawPicture.strPathSeparatorChar
                    '同名のフォルダが存在するどうかチェック
                    If Not (strNewName.ToUpper.Equals(strOldName.ToUpper)) AndAlso _
                        mDrawPicture.DirectoryExists(strNewPath, False) Then
                        'フォルダ存在
                        MessageBox.Show("指定されたフォルダと同名のフォルダは既に存在します。" _
                                    & "別の名前を指定して下さい。", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '選択部
                        Me.txtFolderName.SelectAll()
                        '選択範囲
                        Me.txtFolderName.Select()
                        Exit Sub
                    Else
                        'フェード
                        mDrawPicture.DoOpacity(Me)
                        ' If the old folder is no longer there, no rename is tried and control
                        ' falls through to the common OK result.
                        If mDrawPicture.DirectoryExists(strOldPath, False) Then
                            ' DirectoryExists was given both paths with the trailing separator,
                            ' but SHFileOperation gets them without it; "C:\Data\Old\" and
                            ' "C:\Data\New\" become "C:\Data\Old" and "C:\Data\New".
                            If strOldPath.Substring((strOldPath.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                                strOldPath = strOldPath.Substring(0, strOldPath.Length - 1)
                            End If
                            If strNewPath.Substring((strNewPath.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                                strNewPath = strNewPath.Substring(0, strNewPath.Length - 1)
                            End If
                            'FO_RENAME
                            intRet = 4
                            'FOF_NOCONFIRMATION
                            intRet = intRet + 16
                            ' intRet, 4 plus 16 giving 20, is passed as fFlags, while the
                            ' operation itself is chosen by wFunc; hwnd makes this dialog the
                            ' owner of any window the shell shows.
                            SEOS.hwnd = Me.Handle.ToInt32
                            ' The rename stays inside the parent folder, because pTo differs from
                            ' pFrom only in the last name.
                            SEOS.wFunc = FO_RENAME
                            ' SHFileOperation reads pFrom and pTo as lists of names, each ended by
                            ' a null character and the whole list by one more, hence the two
                            ' vbNullChar; each list here holds a single path.
                            SEOS.pFrom = strOldPath & vbNullChar & vbNullChar
                            SEOS.pTo = strNewPath & vbNullChar & vbNullChar
                            SEOS.fFlags = CType(intRet, Short)
                            ' A non-zero return means the operation failed: the result is set to
                            ' Cancel and the form closes without refreshing the main view.
                            If (mDrawPicture.SHFileOperation(SEOS)) <> 0 Then
                                '結果を返して終わり（エラー時）
                                mDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel
                                '画面を閉じる
                                Me.Close()
                                Exit Sub
                            Else
                                'フェードアウト処理
                                mDrawPicture.DoOpacity(Me)
                                ' The wait cursor covers only the reselect below and is reset at
                                ' the end of this branch.
                                frmMain.Cursor = Cursors.WaitCursor
                                ' The selected tree node carries a CShItem in its Tag; its path is
                                ' trimmed and compared case-insensitively with the old path. If
                                ' the renamed folder itself was selected, for example
                                ' "C:\Data\Old\" against "C:\Data\Old", the parent node is
                                ' reselected by its Name; otherwise the current node is
                                ' reselected.
                                Dim strSelectNodeKey As String = CType(frmMain.Tv1.SelectedNode.Tag, CShItem).Path
                                If strSelectNodeKey.Substring((strSelectNodeKey.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                                    strSelectNodeKey = strSelectNodeKey.Substring(0, strSelectNodeKey.Length - 1)
                                End If
                                ' NodeName keeps its value across the rename, since the node names
                                ' are read before the tree is rebuilt by TV1DoSelect.
                                Dim NodeName As String
                                If strSelectNodeKey.ToLower = strOldPath.ToLower Then
                                    '同じの場合、選択アイテムは親に戻す
                                    NodeName = frmMain.Tv1.SelectedNode.Parent.Name
                                Else
                                    '同じでない場合、選択アイテムはそのまま
                                    NodeName = frmMain.Tv1.SelectedNode.Name
                                End If
                                'UNDOフラグオフ
                                frmMain.FlagDoUnDoFunction = False
                                'TreeView再選択
                                frmMain.TV1DoSelect(NodeName, True, True)
                                'UNDOフラグオン
                                frmMain.FlagDoUnDoFunction = True
                                frmMain.Cursor = Cursors.Default
                            End If
                        End If
                    End If
                    '■■　アイコンビューから新規フォルダ指定　■■
                Case cPublicVar.MessageFrom.mm_ThumbnailMakeNewFolder
                    '入力値取得
                    Dim workIndex As Integer = frmMain.WorkIndex
                    strNewName = Me.txtFolderName.Text
                    If strNewName = String.Empty Then
                        'ファイル名が入力されていない場合
                        MessageBox.Show("フォルダ名を入力して下さい。", _
                                        strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '親パス
                    strNewParentPath = String.Empty
                    ' The parent is the real path of the item at WorkIndex; unlike the tree
                    ' branch, no separator is inserted between it and the name.
                    strNewParentPath = frmMain.GetShellFolderRealPath(workIndex, True)
                    strNewPath = strNewParentPath & strNewName
                    '末尾に"\"が無ければ追加
                    If strNewPath.Substring(strNewPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
                        strNewPath = strNewPath & mDrawPicture.strPathSeparatorChar
                    End If
                    '同名のフォルダが存在するどうかチェック
                    If mDrawPicture.DirectoryExists(strNewPath, False) Then
                        'フォルダ存在
                        MessageBox.Show("指定されたフォルダと同名のフォルダは既に存在します。" _
                                    & "別のフォルダ名を入力して下さい。", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '選択部
                        Me.txtFolderName.SelectAll()
                        '選択範囲
                        Me.txtFolderName.Select()
                        Exit Sub
                    Else
                        'フォルダ作成
                        My.Computer.FileSystem.CreateDirectory(strNewPath)
                        DoOpacity(Me)
                        frmMain.Cursor = Cursors.WaitCursor
                        'Thumbnail更新
                        frmMain.DoRefresh(True, True)
                        frmMain.Cursor = Cursors.Default
                    End If
                    '■■　アイコンビューからフォルダ名変更　■■
                Case cPublicVar.MessageFrom.mm_ThumbnailFolderRename
                    '入力値取得
                    strNewName = Me.txtFolderName.Text
                    ' orgName is the name shown at load time. Only an unchanged name closes here.
                    If Me.orgName.Equals(strNewName) Then
                        ' As in the tree rename, closing here leaves the Cancel preset from Load,
                        ' so an unchanged name reports Cancel.
                        Me.Close()
                        Exit Sub
                    End If
                    If strNewName = String.Empty Then
                        'ファイル名が入力されていない場合
                        MessageBox.Show("フォルダ名を入力して下さい。", _
                                        strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    '末尾に"\"があれば切り取る
                    If strNewName.Substring((strNewName.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                        strNewName = strNewName.Substring(0, strNewName.Length - 1)
                    End If
                    ' In this mode the folder being renamed is the item at WorkIndex itself, not
                    ' the tree node path, and its name for the case test comes from DirectoryInfo
                    ' on that path.
                    Dim workIndex As Integer = frmMain.WorkIndex
                    '旧フォルダパス取得
                    strOldPath = String.Empty
                    strOldPath = frmMain.GetShellFolderRealPath(workIndex, True)
                    '旧フォルダ名取得
                    strOldName = New DirectoryInfo(strOldPath).Name
                    '末尾に"\"があれば切り取る
                    If strOldPath.Substring((strOldPath.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                        strOldPath = strOldPath.Substring(0, strOldPath.Length - 1)
                    End If
                    '親パス
                    strNewParentPath = mDrawPicture.GetParentFolderPath(strOldPath)
                    '末尾に"\"が無ければ追加
                    If strNewParentPath.Substring(strNewParentPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
                        strNewParentPath = strNewParentPath & mDrawPicture.strPathSeparatorChar
                    End If
                    '新フォルダパス
                    strNewPath = strNewParentPath & strNewName & mDrawPicture.strPathSeparatorChar
                    '同名のフォルダが存在するどうかチェック
                    If Not (strNewName.ToUpper.Equals(strOldName.ToUpper)) AndAlso _
                        mDrawPicture.DirectoryExists(strNewPath, False) Then
                        'フォルダ存在
                        MessageBox.Show("指定されたフォルダと同名のフォルダは既に存在します。" _
                                    & "別の名前を指定して下さい。", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '選択部
                        Me.txtFolderName.SelectAll()
                        '選択範囲
                        Me.txtFolderName.Select()
                        Exit Sub
                    Else
                        'フェード
                        mDrawPicture.DoOpacity(Me)
                        ' A missing old folder skips the rename and falls through to the OK
                        ' result.
                        If mDrawPicture.DirectoryExists(strOldPath, False) Then
                            If strOldPath.Substring((strOldPath.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                                strOldPath = strOldPath.Substring(0, strOldPath.Length - 1)
                            End If
                            If strNewPath.Substring((strNewPath.Length - 1), 1) = mDrawPicture.strPathSeparatorChar Then
                                strNewPath = strNewPath.Substring(0, strNewPath.Length - 1)
                            End If
                            'FO_RENAME
                            intRet = 4
                            'FOF_NOCONFIRMATION
                            intRet = intRet + 16
                            ' The structure is filled exactly as in the tree rename; after success
                            ' this branch only refreshes the main view, with no reselect and no
                            ' second fade.
                            SEOS.hwnd = Me.Handle.ToInt32
                            SEOS.wFunc = FO_RENAME
                            SEOS.pFrom = strOldPath & vbNullChar & vbNullChar
                            SEOS.pTo = strNewPath & vbNullChar & vbNullChar
                            SEOS.fFlags = CType(intRet, Short)
                            ' On failure the result becomes Cancel and the form closes before any
                            ' refresh.
                            If (mDrawPicture.SHFileOperation(SEOS)) <> 0 Then
                                '結果を返して終わり（エラー時）
                                mDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel
                                '画面を閉じる
                                Me.Close()
                                Exit Sub
                            Else
                                frmMain.Cursor = Cursors.WaitCursor
                                'Thumbnail更新
                                frmMain.DoRefresh(True, True)
                                frmMain.Cursor = Cursors.Default
                            End If
                        End If
                    End If
                    '■■　nop　■■
                Case Else
            End Select
            '結果を返して終わり
            mDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK
            '画面を閉じる
            Me.Close()
        Catch ex As Exception
            '例外が発生したときの処理
            MessageBox.Show(ex.Message, _
                strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            '画面を閉じる
            Me.Close()
        End Try
    End Sub
    '************************************************************************************************
    '　処理概要
    '　　　FormClosing
    '　機能
    '　　　なし
    '　備考
    '　　　なし
    '************************************************************************************************
    Private Sub frmMessageex_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '******　変数宣言　**********************************************************************

        '******　処理開始　**********************************************************************
        'フェードアウト処理
        mDrawPicture.DoOpacity(Me)

    End Sub
    '************************************************************************************************
    '　処理概要
    '　　　Load
    '　機能
    '　　　なし
    '　備考
    '　　　なし
    '************************************************************************************************
    Private Sub frmMessageex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '******　変数宣言　**********************************************************************
        'ファイル名
        Dim strTmpName As String
        '******　処理開始　**********************************************************************

        '不透明度設定(100%)
        Me.Opacity = 100

        ' The box is cleared first so the create modes start empty; the rename modes overwrite it
        ' below, and each assignment fires TextChanged, which sets OK's enabled state.
        strTmpName = String.Empty
        '入力値設定
        Me.txtFolderName.Text = strTmpName

        '削除ボタンの隠しているか
        Me.btnGroupNameReset.Visible = False
        Me.StatusStrip1.Visible = False
        ' With the reset button and the status strip hidden, the form is given a fixed height of
        ' 149.
        Me.Height = 149

        'フォームロード終了
        FlagFormLoad = False


        ' There is no Case Else, so an unknown mode leaves the caption and prompt empty.
        Select Case cPublicVar.m_FlagMessagefrm
            '■■　ツリービュー新規フォルダ指定　■■
            Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder
                'フォーム表題
                Me.strCaption = "フォルダの新規作成"
                ' OK starts disabled in this mode and TextChanged enables it once a character is
                ' typed.
                Me.Text = strCaption
                'メッセージ
                Me.LabelMessage.Text = """" & mDrawPicture.m_strNodePath & _
                    """にフォルダを新規作成します。" & vbNewLine & Space(3) & "フォルダ名を指定してください。"

                'OKボタン　ディセーブル
                Me.btnOK.Enabled = False

            ' For a rename the box is filled with the current folder name, which fires TextChanged
            ' and so enables OK.
            Case cPublicVar.MessageFrom.mm_TV1FolderReName
                'フォーム表題
                Me.strCaption = "フォルダの名前変更"
                Me.Text = strCaption

                'フォルダ名取得
                strTmpName = New DirectoryInfo(mDrawPicture.m_strNodePath).Name
                ' orgName is the same value placed in the box, so the unchanged test in OK_Click
                ' compares against exactly what was shown.
                Me.orgName = strTmpName
                'メッセージ
                Me.LabelMessage.Text = """" & strTmpName & """" & _
                    "のフォルダの名前を変更します。" & vbNewLine & Space(3) & "フォルダ名を指定してください。"
                '入力値設定
                Me.txtFolderName.Text = strTmpName
                '■■　ThubmnailViewから新規フォルダ指定　■■
            Case cPublicVar.MessageFrom.mm_ThumbnailMakeNewFolder
                'フォーム表題
                Me.strCaption = "フォルダの新規作成"
                ' The prompt shows the real path of the item at WorkIndex, the same path OK_Click
                ' uses as the parent.
                Me.Text = strCaption
                'メッセージ
                Me.LabelMessage.Text = """" & frmMain.GetShellFolderRealPath(frmMain.WorkIndex, True) & _
                    """にフォルダを新規作成します。" & vbNewLine & Space(3) & "フォルダ名を指定してください。"
                'OKボタン　ディセーブル
                Me.btnOK.Enabled = False
            ' The current name comes from GetShellFolderName for the same WorkIndex, read once for
            ' the prompt and once for the box.
            Case cPublicVar.MessageFrom.mm_ThumbnailFolderRename
                'フォーム表題　Text and LabelMessage.Text
                Me.strCaption = "名前の変更"
                Me.Text = strCaption
                Me.LabelMessage.Text = """" & frmMain.GetShellFolderName(frmMain.WorkIndex) & _
                    """の新しい名前を指定してください。"
                '入力値設定
                Me.txtFolderName.Text = frmMain.GetShellFolderName(frmMain.WorkIndex)
                ' orgName is copied from the box after it was filled, so it holds exactly the text
                ' the user first saw.
                Me.orgName = Me.txtFolderName.Text
        End Select

        ' Preset last so that every close other than the successful end of OK_Click, such as
        ' Cancel, the title bar close or an unchanged name, reports Cancel.
        mDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel

    End Sub

    '************************************************************************************************
    '　処理概要
    '　　　OKボタン可否
    '　機能
    '　　　なし
    '　備考
    '　　　なし
    '************************************************************************************************
    Private Sub txtFolderName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderName.KeyPress
        '******　変数宣言　**********************************************************************

        '******　処理開始　**********************************************************************

        '入力キーにより分岐
        Select Case e.KeyChar
            'OK
            Case ControlChars.Cr
                'キー入力を無効に
                e.Handled = True
                'OKボタン
                If Me.btnOK.Enabled = True Then
                    ' Enter acts as OK only when the button is enabled; e.Handled keeps the Enter
                    ' key from reaching the text box.
                    Me.btnOK.PerformClick()
                End If
                Exit Sub

            ' Both slash characters are swallowed so they cannot be typed into the name; pasted
            ' text is not filtered here and is rejected by IsFileNameValid when OK is pressed.
            Case "/", "\"
                e.Handled = True
                Exit Sub

                'nop
            Case Else
                Exit Sub
        End Select


    End Sub
    '************************************************************************************************
    '　処理概要
    '　　　OKボタン可否
    '　機能
    '　　　なし
    '　備考
    '　　　なし
    '************************************************************************************************
    Private Sub txtFolderName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolderName.TextChanged
        '******　変数宣言　**********************************************************************

        '******　処理開始　**********************************************************************

        'ストリングスが空でなければ
        If Me.txtFolderName.Text <> String.Empty Then
            'OKボタン 有効
            Me.btnOK.Enabled = True
        Else
            'OKボタン 無効
            Me.btnOK.Enabled = False
        End If
    End Sub

    '************************************************************************************************
    '　処理概要
    '　　　表示時
    '　機能
    '　　　なし
    '　備考
    '　　　なし
    '************************************************************************************************
    Private Sub frmMessageex_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        '再描画
        Me.Refresh()

        ' Refresh paints the form first; then, on the first Shown only, the whole name is selected
        ' and focused so typing replaces it. No mode case adds code, so this happens in every
        ' mode.
        If FlagFormLoad = False Then
            Select Case cPublicVar.m_FlagMessagefrm
                '■■　ツリービュー新規フォルダ指定　■■
                Case cPublicVar.MessageFrom.mm_TV1MakeNewFolder

                Case cPublicVar.MessageFrom.mm_TV1FolderReName

                Case cPublicVar.MessageFrom.mm_TV2MakeNewFolder

                Case cPublicVar.MessageFrom.mm_TV2FolderRename

                Case cPublicVar.MessageFrom.mm_ThumbnailMakeNewFolder

                Case cPublicVar.MessageFrom.mm_ThumbnailFolderRename
                Case cPublicVar.MessageFrom.mm_ThumbNailFileRename
                Case cPublicVar.MessageFrom.mm_AlbumDataRename
                Case cPublicVar.MessageFrom.mm_TV2ButtonMakeNewFolder
            End Select
            '文字成分を選択状態にする (選択部)
            With Me.txtFolderName
                .SelectAll()
                '文字成分を選択状態にする (選択範囲)
                .Select()
            End With
            ' Set after the selection so later Shown events leave whatever the user has selected
            ' as it is.
            FlagFormLoad = True
        End If


    End Sub
End Class
