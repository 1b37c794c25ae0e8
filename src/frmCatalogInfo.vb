' Shows the contents of a thumbnail temporary catalog file in a ListView and lets the user delete
' selected thumbnails from it or purge entries against the image folder. Load picks the catalog
' path and folder either from frmMain or from frmCatalogTable, shows the file size and thumbnail
' dimensions, and either centres the form or restores the bounds that FormClosed saved in shared
' fields. Shown fills the list once through ListViewRefresh, which hands the CatalogCallBack
' delegate to GetCatalogInfo. Resize lays out the controls and rebuilds the columns only after
' that first fill, and only while the form is above the size limits.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmCatalogInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These Shared fields outlive each form instance, so a later opening of this form can reuse
    ''' the position, size and state written in FormClosed.
    ''' </summary>
    Private Shared CatalogInfoLeft As Integer
    Private Shared CatalogInfoTop As Integer
    Private Shared CatalogInfoWidth As Integer
    Private Shared CatalogInfoHeight As Integer
    Private Shared CatalogInfoWindowState As System.Windows.Forms.FormWindowState

    ''' <summary>
    ''' Stays False until the first Load finishes; Load then restores the saved bounds instead of
    ''' centring on frmMain.
    ''' </summary>
    Private Shared FlagCatalogInfoOnceLoad As Boolean
    ''' <summary>
    ''' Keeping the delegate in a field holds a reference to it for as long as the form lives.
    ''' </summary>
    Private newProcAddr As mDrawPicture.CatalogCallBackDelegate

    ''' <summary>
    ''' Set per instance on the first Shown, so the list is filled only once, and Resize does no
    ''' layout before then.
    ''' </summary>
    Private FlagFormShown As Boolean
    Private CatalogFilePath As String
    Private strFolderPath As String
    ''' <summary>
    ''' Resize skips layout below these sizes, and FormClosed never saves a width or height smaller
    ''' than them.
    ''' </summary>
    Private Const WidthLimit As Integer = 500
    Private Const HeightLimit As Integer = 400
    ''' <summary>
    ''' Used as the pixel margin in every layout calculation below.
    ''' </summary>
    Private Const BT = 16

    'フォームを閉じる
    Private Sub cmd閉じる_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd閉じる.Click
        Me.Close()
    End Sub

    '選択アイテムを削除する
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click

        ' Both arrays grow by one element for each selected item.
        Dim SelectIndices() As Integer = Nothing
        Dim SelectFiles() As String = Nothing
        Dim DeleteFlags() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim RemovedCount As Integer
        Dim strBuffer As String

        If File.Exists(CatalogFilePath) = False Then
            Exit Sub
        End If
        With ListView1
            If .SelectedItems.Count = 0 Then
                Call MessageBox.Show("項目を選択してください。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' 選択アイテムを退避する
            j = 0
            ' Indices and names are copied before anything is removed, because removing items
            ' changes SelectedItems and SelectedIndices.
            For i = 0 To .SelectedItems.Count - 1
                ReDim Preserve SelectIndices(j)
                ReDim Preserve SelectFiles(j)
                SelectIndices(j) = .SelectedIndices(i)
                SelectFiles(j) = .SelectedItems(i).Text
                j = j + 1
            Next

            'カタログファイル中に削除すべき縮小画像が存在するか調べる
            'このルーチンは選択項目すべてに対して行われる
            ReDim DeleteFlags(.SelectedItems.Count - 1)
            For i = 0 To .SelectedItems.Count - 1
                ' The Boolean result for each file name decides whether its row is removed from
                ' the list.
                If DeleteCatalogThumbNail(SelectFiles(i), _
                CatalogFilePath) Then
                    DeleteFlags(i) = True
                Else
                    DeleteFlags(i) = False
                End If
            Next

            RemovedCount = 0
            For i = 0 To .SelectedItems.Count - 1
                If DeleteFlags(i) = True Then
                    ' Each earlier removal shifts later rows up by one, so subtracting
                    ' RemovedCount relies on indices coming in ascending order; selected 2, 5 and
                    ' 7 are removed as RemoveAt(2), RemoveAt(4) and RemoveAt(5).
                    .Items.RemoveAt(SelectIndices(i) - RemovedCount)
                    RemovedCount = RemovedCount + 1
                End If
            Next

            ' Shows the number of rows left after the removals.
            lblRegNum.Text = CStr(ListView1.Items.Count)

            'カタログファイル中に削除すべき縮小画像が存在しなかった場合メッセージを表示
            '残った項目を文字列にする
            strBuffer = String.Empty
            ' j is the selection count captured before the removals, because SelectedItems has
            ' shrunk by now.
            For i = 0 To j - 1
                If DeleteFlags(i) = False Then
                    strBuffer = strBuffer & SelectFiles(i) & vbNewLine
                End If
            Next

            ' VB string comparison treats vbNullString and an empty string as equal, so the
            ' message appears only if some deletion failed.
            If strBuffer <> vbNullString Then
                strBuffer = strBuffer & "の縮小画像の削除に失敗しました。"
                Call MessageBox.Show(strBuffer, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End With
    End Sub

    '一時ファイルの内容とフォルダ内容を較べて更新する
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Dim resut As Integer

        Me.Cursor = Cursors.WaitCursor

        If File.Exists(CatalogFilePath) = False Then
            Me.Cursor = Cursors.Default
            Call MessageBox.Show("サムネイル一時ファイルが存在しません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Directory.Exists(strFolderPath) = False Then
            Me.Cursor = Cursors.Default
            Call MessageBox.Show("画像ファイルのあるフォルダが存在しません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The returned value is shown as the number of thumbnails removed; zero means nothing
        ' changed, and the list is not reloaded.
        resut = CatalogFileReWrite(CatalogFilePath, strFolderPath)

        ' The Integer is used as a condition, so any nonzero value counts as true.
        If resut Then
            ListViewRefresh()
        End If

        Me.Cursor = Cursors.Default

        If resut Then
            Call MessageBox.Show("サムネイル一時ファイル中から" & resut.ToString() & "枚の縮小画像を削除しました。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Call MessageBox.Show("サムネイル一時ファイル中に削除すべき縮小画像は見つかりませんでした。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    'ListＶをフォルダ内ファイルと一時ファイル情報に基づき表示する
    Private Sub ListViewRefresh()

        Dim resut As Integer

        With ListView1
            If File.Exists(CatalogFilePath) = False Then
                Exit Sub
            End If

            'ソート状態にあると作業中SUBITEM内容にかかわらずソートされてしまう
            .Sorting = SortOrder.None

            '反転表示を止める
            .HideSelection = True

            ' 　アイテムの消去
            .Items.Clear()

            '作業中内容をすべて一度に変更
            .BeginUpdate()

            ' The same delegate field is reused on every refresh and passed to GetCatalogInfo.
            newProcAddr = AddressOf CatalogCallBack
            resut = GetCatalogInfo(CatalogFilePath, newProcAddr)

            ' The registered-count label is updated only when GetCatalogInfo returns nonzero.
            If resut Then
                lblRegNum.Text = .Items.Count.ToString()
            End If

            ' Sorting is switched back on only after the load, so rows end up in ascending order
            ' of their first-column text.
            .Sorting = SortOrder.Ascending
            .Sort()

            '更新中フラグの解除(描画の実行)
            .EndUpdate()

            '反転表示開始
            .HideSelection = False

            '一旦マルチ設定を解除することにより先頭項目の選択が可能になる
            .MultiSelect = False
            ' On an empty list nothing is selected.
            If .Items.Count Then
                .Items(0).Selected = True
            End If
            .MultiSelect = True

            .Select()       'TABキーによる選択を可能にする
        End With
    End Sub

    '終了時にリストをクリア
    Private Sub frmCatalogInfo_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the rows before the form closes.
        ListView1.Items.Clear()
    End Sub

    'ディスプレイ表示後
    Private Sub frmCatalogInfo_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Filling here rather than in Load happens after the form is on screen, and setting the
        ' flag then allows Resize to lay out the controls.
        If FlagFormShown = False Then

            'ListViewの表示を実行
            ListView1.Refresh()
            ListViewRefresh()

            FlagFormShown = True

        End If
    End Sub

    ' フォームのロード
    ' フォームが表示されるよりも前に発生します。
    Private Sub frmCatalogInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim scale As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim BPP As Integer

        FlagFormShown = False

        ' CatalogInfoCallFrom decides whether the paths come from the main thumbnail view or from
        ' frmCatalogTable.
        If CatalogInfoCallFrom = CallFromWhere.From_Thumbnail Then
            CatalogFilePath = frmMain.PresentCatalogFilePath
            strFolderPath = mstrPath
        Else
            CatalogFilePath = frmCatalogTable.emCatalogFilePath
            strFolderPath = frmCatalogTable.emstrFolderPath
        End If

        'サムネイル一時ファイル名と所属フォルダパス名を表示
        If File.Exists(CatalogFilePath) Then
            lblCatalogFileName.Text = CatalogFilePath
            lblFolderName.Text = strFolderPath

            'サムネイル一時ファイル全体サイズを表示
            Dim fileInfo As New System.IO.FileInfo(CatalogFilePath)
            scale = CInt(fileInfo.Length)
            ' Adds 1023 and then divides as integers, rounding up. So 0 bytes shows 0KB, 1024 bytes
            ' shows 1KB, and 1500 bytes shows 2KB.
            scale = (scale + 1023) \ 1024

            ' From 1024 KB upward the value is shown in MB, and CInt rounds half to even: 1536 KB
            ' gives 2 MB and 2560 KB gives 2 MB.
            If scale < 1024 Then
                lblFileSize.Text = scale.ToString & "KB"
            Else
                scale = CInt(scale / 1024)
                lblFileSize.Text = scale.ToString & "MB"
            End If

            '縮小画像情報を取得して表示
            GetCatalogThumbInfo(CatalogFilePath, BPP, Width, Height)
            lblThumbnailInfo.Text = Width.ToString() & "×" & Height.ToString() & Space(1) & "24bit"
        End If

        ' A saved Minimized state is reopened as Normal with the saved bounds.
        If FlagCatalogInfoOnceLoad Then
            'フォームが続けてロードされる場合

            If CatalogInfoWindowState = FormWindowState.Normal _
            Or CatalogInfoWindowState = FormWindowState.Minimized Then
                'ノーマル表示で起動
                Me.SetBounds(CatalogInfoLeft, CatalogInfoTop, _
                CatalogInfoWidth, CatalogInfoHeight)
                Me.WindowState = FormWindowState.Normal
            Else
                'MDI内最大表示で起動
                Me.Location = New System.Drawing.Point(CatalogInfoLeft, _
                CatalogInfoTop)
                Me.WindowState = FormWindowState.Maximized
            End If
        Else
            'フォームがOnceLoadする場合

            '自分を中央に
            Me.SetBounds(CInt((frmMain.Width - Me.Width) / 2), CInt((frmMain.Height _
            - Me.Height) / 2), Me.Width, Me.Height)

            ' The first opening records Normal, so FormClosed always finds a defined state.
            CatalogInfoWindowState = FormWindowState.Normal

            '各種サイズ調整
            With Me.ClientRectangle
                ' パネルをフォームの右下に
                cmdPanel.Left = .Width - BT - cmdPanel.Width
                ' The panel sits flush with the bottom, BT pixels from the right edge: a client
                ' width of 600 and a panel width of 200 give Left 384.
                cmdPanel.Top = .Height - cmdPanel.Height
                ' リストビューをフォームの大きさに合わせる
                ListView1.Width = .Width - 2 * BT
                ListView1.Height = .Height - ListView1.Top - BT - cmdPanel.Height

                lblCatalogFileName.Width = .Width - BT - lblCatalogFileName.Left

                'フォルダラベル長さ調整
                lblFolderName.Width = .Width - BT - lblFolderName.Left
            End With
        End If

        With ListView1
            ' With Left at BT and Width at client width minus 2*BT, the list has equal side
            ' margins.
            .Left = BT
            ' Load turns multi-selection off; ListViewRefresh and Resize turn it back on.
            .MultiSelect = False

            'サイズ変更後のList横幅を求めて列幅を指定
            Width = .Width

            .Columns.Clear()
            ' The four columns take 28/28/28/12 percent, 96% of the list width in total: a width
            ' of 568 gives 159, 159, 159 and 68.
            .Columns.Add("名前", CInt(0.28 * Width), _
            HorizontalAlignment.Left)
            .Columns.Add("画像情報", CInt(0.28 * Width), _
            HorizontalAlignment.Left)
            .Columns.Add("記録日時", CInt(0.28 * Width), _
            HorizontalAlignment.Left)
            .Columns.Add("サイズ", CInt(0.12 * Width), _
            HorizontalAlignment.Left)
            .Visible = True
            .Refresh()

        End With


        'フォームが一旦ロードされた
        FlagCatalogInfoOnceLoad = True

    End Sub

    ' フォームのサイズが変更されました。
    Private Sub frmCatalogInfo_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        Dim Width As Integer
        ' While the form is below either limit the controls keep their last layout.
        If Me.Height < HeightLimit Or Me.Width < WidthLimit Then
            Exit Sub
        End If

        If FlagFormShown = False Then
            Exit Sub
        End If

        With Me.ClientRectangle
            ' パネルをフォームの右下に
            cmdPanel.Left = .Width - BT - cmdPanel.Width
            cmdPanel.Top = .Height - cmdPanel.Height
            ' リストビューをフォームの大きさに合わせる
            ListView1.Width = .Width - 2 * BT
            ListView1.Height = .Height - ListView1.Top - BT - cmdPanel.Height

            ' ラベル等、幅可変のコントロールの処理
            lblCatalogFileName.Width = .Width - BT - lblCatalogFileName.Left

            'フォルダラベル長さ調整
            lblFolderName.Width = .Width - BT - lblFolderName.Left
        End With

        With ListView1
            .Left = BT
            .MultiSelect = True

            'サイズ変更後のList横幅を求めて列幅を指定
            Width = .Width

            ' Rebuilding the columns on every resize discards any widths the user has dragged.
            .Columns.Clear()
            .Columns.Add("名前", CInt(0.28 * Width), _
            HorizontalAlignment.Left)
            .Columns.Add("画像情報", CInt(0.28 * Width), _
            HorizontalAlignment.Left)
            .Columns.Add("記録日時", CInt(0.28 * Width), _
            HorizontalAlignment.Left)
            .Columns.Add("サイズ", CInt(0.12 * Width), _
            HorizontalAlignment.Left)
            .Visible = True
            .Refresh()

        End With
    End Sub

    ' フォームがクローズされました。
    Private Sub frmCatalogInfo_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The position is saved in every state, but the size is saved only when the form is not
        ' maximized.
        CatalogInfoWindowState = Me.WindowState
        CatalogInfoLeft = Me.Left
        CatalogInfoTop = Me.Top

        If CatalogInfoWindowState <> FormWindowState.Maximized Then
            '自分がMDI内で最大化されていなければサイズを記録
            If Me.Width > WidthLimit Then
                CatalogInfoWidth = Me.Width
            Else
                CatalogInfoWidth = WidthLimit
            End If
            If Me.Height > HeightLimit Then
                CatalogInfoHeight = Me.Height
            Else
                CatalogInfoHeight = HeightLimit
            End If
        End If
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' The Delete key goes through the same path as the button, including the message for an
        ' empty selection.
        If e.KeyCode = Keys.Delete Then
            '指定サムネイルの削除
            cmdDelete.PerformClick()
        End If
    End Sub
End Class
