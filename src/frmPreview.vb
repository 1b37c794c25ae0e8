''' <summary>
''' A print-preview window that shows a report in the XlsxReport1 control and lets the user page
''' through it, zoom and print. FormClosing saves the window's position, size and state in Shared
''' fields, and Load reads them back, so the next preview opens where the last one was. When the
''' user closes the window it is hidden and the close is cancelled, so the same instance is reused.
''' Activated and Shown bring back the toolbar and report that FormClosing hid. The arrow keys, the
''' mouse wheel and the buttons all move XlsxReport1.Option.ViewPage and rewrite the "current/total"
''' text in txtPageNum.
''' </summary>
Public Class frmPreview
    Private Shared frmPreviewLeft As Integer
    Private Shared frmPreviewTop As Integer
    Private Shared frmPreviewWidth As Integer
    Private Shared frmPreviewHeight As Integer
    Private Shared frmPreviewWindowState As FormWindowState
    ''' <summary>
    ''' Stays False until the first Shown event. Load uses it to maximize the window only the first
    ''' time, and Activated uses it to skip its repaint before that.
    ''' </summary>
    Private Shared FlagfrmPreviewOnceLoad As Boolean
    ''' <summary>
    ''' True while Load fills cbxZoom, so cbxZoom_SelectedIndexChanged does nothing during setup.
    ''' </summary>
    Private FlagCombo As Boolean
    Private Const MinHeight As Integer = 235
    Private Const MinWidth As Integer = 310

    '*****************************************************************************
    '   関数名　frmPreview_Activated
    '   　　　　※印刷ダイアログから印刷後、メインウィンドウに戻る際に描画不具合が生じ
    '           それを回避するための制御
    ' 2008/12/11
    '*****************************************************************************
    Private Sub frmPreview_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' FormClosing hides these controls and changes the opacity, so each later activation has
        ' to show them and repaint them.
        If FlagfrmPreviewOnceLoad = True Then
            ToolStrip1.Visible = True
            XlsxReport1.Visible = True
            ' Makes the form opaque again after FormClosing changed its opacity.
            Me.Opacity = 100
            ToolStrip1.Refresh()
            XlsxReport1.Refresh()
        End If
    End Sub

    '*****************************************************************************
    '   関数名　frmPreview_Shown
    '   　　　　※印刷ダイアログから印刷後、メインウィンドウに戻る際に描画不具合が生じ
    '           それを回避するための制御。分割後2回2回目の呼び出し後のShownでも対処出来るように
    '2008/12/11
    '*****************************************************************************
    Private Sub frmPreview_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ToolStrip1.Visible = True
        XlsxReport1.Visible = True
        ToolStrip1.Refresh()
        XlsxReport1.Refresh()
        ' Set here rather than in Load, so Load treats every open before the first Shown as the
        ' first one.
        FlagfrmPreviewOnceLoad = True      '初回読み込み完了
    End Sub

    '****************************************************************************************
    '   関数名　 frmPreview_FormClosing
    '   機能　 　フォームを閉じる前にポインタ格納
    '   2008/12/11
    '****************************************************************************************
    Private Sub frmPreview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        frmPreviewWindowState = Me.WindowState
        ' A minimized window's Bounds do not hold its real size, so RestoreBounds, the size it
        ' would return to, is saved instead.
        Dim saveBounds As Rectangle = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds, Me.Bounds)
        frmPreviewLeft = saveBounds.Left
        frmPreviewTop = saveBounds.Top

        ' A maximized size is not stored, so the last normal size is kept for a later restore.
        ' Smaller sizes are raised to the minimum, e.g. a width of 200 is stored as 310.
        If frmPreviewWindowState <> FormWindowState.Maximized Then
            If saveBounds.Width >= MinWidth Then
                frmPreviewWidth = saveBounds.Width
            Else
                frmPreviewWidth = MinWidth
            End If
            If saveBounds.Height >= MinHeight Then
                frmPreviewHeight = saveBounds.Height
            Else
                frmPreviewHeight = MinHeight
            End If
        End If
        '紫枠問題回避のため、非表示後に透過設定
        ToolStrip1.Visible = False
        ToolStrip1.Refresh()
        XlsxReport1.Visible = False
        XlsxReport1.Refresh()
        DoOpacity(Me)
        Me.Hide()

        ' A close by the user is cancelled and the form stays hidden, so the instance and its
        ' report can be shown again. Closes for other reasons go ahead.
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True

        frmMain.ToolStripEnabled(True)

    End Sub


    '*****************************************************************************
    '　フォーム読み込み（ポインタを格納）
    '   2008/12/11
    '*****************************************************************************
    Private Sub frmPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 100
        Me.Visible = False
        XlsxReport1.Visible = False

        Dim WinLeft As Integer      '起動位置
        Dim WinTop As Integer
        Dim WinWidth As Integer     '起動時の大きさ 
        Dim WinHeight As Integer
        Const MgMain As Integer = 10       '起動時の位置調整マージン（メインウィンドウと)


        '作業領域の大きさを取得
        WinLeft = My.Computer.Screen.WorkingArea.Left
        WinTop = My.Computer.Screen.WorkingArea.Top
        WinWidth = My.Computer.Screen.WorkingArea.Width
        WinHeight = My.Computer.Screen.WorkingArea.Height
        ' Starts from the screen's working area less a 10-pixel margin on each side. For example,
        ' a 1920x1040 area at 0,0 gives bounds of 10,10,1900,1020. The branches below may then
        ' replace these bounds.
        Me.SetBounds(WinLeft + MgMain, WinTop + MgMain, WinWidth - 2 * MgMain, WinHeight - 2 * MgMain)


        '初回読み込みの場合はフル表示
        If FlagfrmPreviewOnceLoad = False Then

            'プリンタ名を取得
            PrinterDeviceName = XlsxReport1.Printer.PrinterName


            ' The maximized state is also written to the Shared field, so a close before any
            ' resize still remembers it.
            frmPreviewWindowState = FormWindowState.Maximized     'フル表示
            Me.WindowState = FormWindowState.Maximized            'フル表示

        ElseIf frmPreviewWindowState = FormWindowState.Normal _
            Or frmPreviewWindowState = FormWindowState.Minimized Then
            ' A window that was saved while minimized comes back at its stored normal bounds,
            ' because WindowState is left as it is.
            Me.SetBounds(frmPreviewLeft, frmPreviewTop, frmPreviewWidth, frmPreviewHeight)

        ElseIf frmPreviewWindowState = FormWindowState.Maximized Then
            ' The window is placed at the saved spot before maximizing, so it maximizes on that
            ' part of the screen.
            Me.Location = New Point(frmPreviewLeft, frmPreviewTop)
            Me.WindowState = frmPreviewWindowState

        End If

        'フォームのサイズ設定が完了してから、XlsxReportコントロールの表示サイズ設定
        XlsxReport1.Option.ViewZoom = -1

        'コンボボックスの表示名を指定
        FlagCombo = True

        cbxZoom.Items.Clear()
        cbxZoom.Items.Add("横に合わせる")
        cbxZoom.Items.Add("高さに合わせる")
        cbxZoom.Items.Add("全体の表示")
        ' Selecting index 2 would normally run the zoom handler, which FlagCombo blocks. ViewZoom
        ' was already set above to -1, the value that entry selects.
        cbxZoom.SelectedIndex = 2

        FlagCombo = False
        ' Always starts at page 1, with the total taken from SelectedTotalNum.
        txtPageNum.Text = "1/" & SelectedTotalNum.ToString

    End Sub

    '*****************************************************************************
    '   関数名　⑨閉じる　　クリック時処理
    '2008/11/06
    '*****************************************************************************
    Private Sub btn閉じる_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn閉じる.Click
        Me.Opacity = 0         '非表示項目なので、透過させる
        Me.Visible = False      '非表示項目なので
        Me.Refresh()
        Me.Close()

    End Sub

    '*****************************************************************************
    '   関数名　①印刷　　クリック時処理
    '   2008/11/07
    '*****************************************************************************
    Private Sub btn印刷_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn印刷.Click

        '印刷ダイアログ表示
        frmPrint.ShowDialog()

        'メッセージが残ってしまう問題対応  2008/12/12
        Application.DoEvents()

        'キャンセル以外なら進む
        If ReturnDialog <> DialogResult.Cancel Then

            ' The print dialog leaves ReturnDialog, PrintPageSelect and strPageRange for this
            ' method to read. 0 prints every page.
            If PrintPageSelect = 0 Then             '全ページ指定

                XlsxReport1.Out.DoPrint("Sky-eye document")

            Else
                If PrintPageSelect = PageSelect.MM_ShownPage Then   '表示中ページ指定

                    Dim page As Integer

                    page = XlsxReport1.Option.ViewPage          'ViewPageに指定があれば
                    ' A single shown page is printed as a one-page range, e.g. page 3 gives "3-3".
                    ' For any other choice, strPageRange stays as the dialog left it.
                    strPageRange = page.ToString & "-" & page.ToString  'そのページを印刷

                End If

                XlsxReport1.Out.DoPrint("Sky-eye document", strPageRange)

            End If

        End If

    End Sub

    '*****************************************************************************
    '　前ページ表示時の処理
    '　　　2008/11/07
    '*****************************************************************************
    Private Sub btn前ページ_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn前ページ.Click
        '前ページ（前の画像）を表示
        XlsxReport1.Option.ViewPage = XlsxReport1.Option.ViewPage - 1

        'ページ数表記更新
        txtPageNum.Text = XlsxReport1.Option.ViewPage.ToString & "/" & XlsxReport1.Page.TotalCount.ToString
    End Sub

    '*****************************************************************************
    '   関数名　次ページ表示時の処理
    '   2008/11/07
    '*****************************************************************************
    Private Sub btn次ページ_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn次ページ.Click
        '次ページ（次の画像）を表示
        XlsxReport1.Option.ViewPage = XlsxReport1.Option.ViewPage + 1

        'ページ数表記更新
        txtPageNum.Text = XlsxReport1.Option.ViewPage.ToString & "/" & XlsxReport1.Page.TotalCount.ToString

    End Sub

    '*****************************************************************************
    '   関数名　拡大ボタン　クリック時処理
    '   2008/11/07
    '*****************************************************************************
    Private Sub btn拡大_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn拡大.Click
        ' Adds 10 to the current ViewZoom each click. The zoom buttons do not change cbxZoom.
        XlsxReport1.Option.ViewZoom = XlsxReport1.Option.ViewZoom + 10

    End Sub

    '*****************************************************************************
    '   関数名　縮小ボタン　クリック時処理
    '   2008/11/07
    '*****************************************************************************
    Private Sub btn縮小_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btn縮小.Click
        XlsxReport1.Option.ViewZoom = XlsxReport1.Option.ViewZoom - 10

    End Sub


    '*****************************************************************************
    '   関数名　ズームコンボボックス選択時処理
    '   2008/11/07
    '*****************************************************************************
    Private Sub cbxZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cbxZoom.SelectedIndexChanged
        'プレビュー起動時、ズームコンボボックスにズーム内容を設定中は実行しない
        If FlagCombo = False Then
            ' Runs only for selections the user makes. It shows the preview again before the zoom
            ' mode changes.
            XlsxReport1.Out.PreView()

            '選択されたズーム状態へ変更
            Select Case cbxZoom.SelectedIndex

                Case 0 '横に表示
                    XlsxReport1.Option.ViewZoom = -2

                Case 1 '高さに合わせる
                    XlsxReport1.Option.ViewZoom = -3

                Case 2 '全体の表示
                    XlsxReport1.Option.ViewZoom = -1

                Case Else

            End Select
        End If
    End Sub


    Private Sub frmPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Fills the space between the toolbar and the status bar. For example, a client height of
        ' 600 with bars of 25 and 22 gives a report 553 high, placed at y=25.
        XlsxReport1.SetBounds(0, ToolStrip1.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - ToolStrip1.Height - StatusStrip1.Height)
    End Sub


    '*****************************************************************************
    '   関数名　マウスホイールによるスクロール
    '　　引数        e.delta：ホイールの動き
    '　　　　　　　　　　　　　　>0：上方向
    '　　　　　　　　　　　　　　<0：下方向
    '   2008/11/07
    '　　後輩便利箇所修正（小文字化）
    '*****************************************************************************
    Private Sub frmPreview_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim nowPage_ As Integer             '現在のページ数（処理中に変化する）

        nowPage_ = XlsxReport1.Option.ViewPage

        ' A Delta of exactly 0 takes the downward branch, but it moves only if there is a next
        ' page.
        If e.Delta > 0 Then                 '上
            ' Stops at page 1. For example, on page 1 a scroll up does nothing and the label is
            ' not changed.
            If nowPage_ - 1 >= 1 Then          '前ページが存在するか
                XlsxReport1.Option.ViewPage = nowPage_ - 1

                txtPageNum.Text = (nowPage_ - 1) & "/" & SelectedTotalNum
            End If
        Else                    '下
            ' The upper limit is SelectedTotalNum, not XlsxReport1.Page.TotalCount as the buttons
            ' use.
            If nowPage_ + 1 <= SelectedTotalNum Then         '次ページが存在するか
                XlsxReport1.Option.ViewPage = nowPage_ + 1

                txtPageNum.Text = (nowPage_ + 1) & "/" & SelectedTotalNum

            End If
        End If
    End Sub

    '*****************************************************************************
    '   関数名　矢印キーで画像の前後移動
    '　　　　　リリース2以降、Enterキー押下は送られてこないので、現在は意味なしｗ
    '   2008/11/07
    '　　後輩便利箇所修正（小文字化）
    '　　2008/72/23 処理分けは不要。矢印キーで前後の良し
    '*****************************************************************************
    <System.Security.Permissions.UIPermission(Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Ctrl is read from ModifierKeys, and keyData is masked with Keys.KeyCode below, so the
        ' arrow tests match whatever modifiers are held.
        Dim ModKeysCode_ As Keys            'キーコード格納用（Mod）
        Dim nowPage_ As Integer             '現在のページ数（処理中に変化する）

        ModKeysCode_ = ModifierKeys
        nowPage_ = XlsxReport1.Option.ViewPage

        '左キーか上キー
        If ((keyData And Keys.KeyCode) = Keys.Left) _
            Or ((keyData And Keys.KeyCode) = Keys.Up) Then

            If (ModKeysCode_ And Keys.Control) <> 0 Then        'ctrl同時押しなら

                XlsxReport1.Option.ViewPage = 1     '一番先頭へ
                txtPageNum.Text = (1 & "/" & SelectedTotalNum)
                ' Returning True marks the key as handled, so the base class does not also use the
                ' arrow to move focus between controls.
                ProcessDialogKey = True

            Else                                                '単独押しなら
                '**************2008/11/10グラフならびに印刷で移動されては困る******************

                If nowPage_ - 1 >= 1 Then                           '前ページが存在するか
                    XlsxReport1.Option.ViewPage = nowPage_ - 1
                    txtPageNum.Text = ((nowPage_ - 1) & "/" & SelectedTotalNum)       'ページ数表記更新
                End If
                ' Returns True even on page 1, where nothing moves, so the arrow key is still used
                ' up here.
                ProcessDialogKey = True
            End If

        ElseIf ((keyData And Keys.KeyCode) = Keys.Right) _
            Or ((keyData And Keys.KeyCode) = Keys.Down) Then     '右キーか下キー

            If (ModKeysCode_ And Keys.Control) <> 0 Then        'ctrl同時押しなら

                ' Ctrl with Right or Down jumps to page SelectedTotalNum, e.g. the last page, 7 of
                ' 7.
                XlsxReport1.Option.ViewPage = SelectedTotalNum    '一番最後のページへ
                txtPageNum.Text = (SelectedTotalNum & "/" & SelectedTotalNum)
                ProcessDialogKey = True

            Else                                                '単独押しなら
                If nowPage_ + 1 <= SelectedTotalNum Then             '次ページが存在するか
                    XlsxReport1.Option.ViewPage = nowPage_ + 1
                    txtPageNum.Text = ((nowPage_ + 1) & "/" & SelectedTotalNum)     'ページ数表記更新
                End If
                ' Returns True even on the last page, so the key is used up here as well.
                ProcessDialogKey = True
            End If
            'Enterキーで、フォーカスが文字ボックスにない場合（手入力でない）
        ElseIf ((keyData And Keys.KeyCode) = Keys.Enter) AndAlso txtPageNum.Selected = False Then

            'フォーカスがコントロールになければ閉じる（注）
            Call btn閉じる.PerformClick()
            ' Enter closes the preview only when the page box is not selected. Enter in that box
            ' is left alone here.
            ProcessDialogKey = True

        Else
            ' Any other key gets the base class's normal dialog-key handling.
            ProcessDialogKey = MyBase.ProcessDialogKey(keyData)
        End If

    End Function
End Class
