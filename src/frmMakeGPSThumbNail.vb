''' <summary>
''' A dialog that chooses which photos feed automatic creation of a GPS photo-position map: all
''' thumbnails, selected thumbnails, or an album group. It also shows how many of those photos carry
''' GPS data before the user continues. Load sets defaults from the shared m_BootGPSTarget, and the
''' option handlers stay inert until Shown sets FlagFormShown; from then on each option change
''' recounts through ShowTotalGPSPicNum. Counts for the two thumbnail targets are cached in four
''' fields, where -1 means not yet counted. btnNext writes the choice back into the shared
''' m_BootGPSTarget and m_BootGPSPicKind, and sets ReturnDialog to OK only when the GPS count is
''' non-zero.
''' </summary>
Public Class frmMakeGPSThumbNail

    ''' <summary>
    ''' Stays False through Load, so the CheckedChanged events raised while defaults are set do not
    ''' start a count; Shown sets it True once the form is painted.
    ''' </summary>
    Dim FlagFormShown As Boolean
    ''' <summary>
    ''' Cached counts per thumbnail target, GPS photos and all photos. -1 means that target has not
    ''' been counted during this opening of the form.
    ''' </summary>
    Private ThumbNailTotalBootGPSPicNum As Integer
    Private ThumbNailTotalBootPicNum As Integer
    Private ThumbNailSelectedBootGPSPicNum As Integer
    Private ThumbNailSelectedBootPicNum As Integer

    Private Sub frmMakeGPSMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォームを不透明にする
        Me.Opacity = 100


        GroupBox2.Enabled = False

        btnNext.Enabled = False   '起動時GPS写真数の集計が終わった後から有効にする
        PanelMessage.Visible = False '起動時GPS写真数の集計が終わった後は表示しない

        'メッセージ出力用パネルをフォーム内部へ表示するための設定
        PanelMessage.Parent = Me    '子画面に配置する
        lblMessage.Dock = DockStyle.Fill   '（Label）パネルと同じサイズにする
        ' The halves are Doubles converted to Integer; for example, a form width of 401 and a
        ' panel width of 200 give 100.5, which rounds to 100.
        PanelMessage.Location = New Point((Me.Width - PanelMessage.Width) / 2, (Me.Height - PanelMessage.Height) / 2)

        ' The result stays Cancel unless btnNext accepts with a non-zero GPS count.
        ReturnDialog = Windows.Forms.DialogResult.Cancel
        FlagFormShown = False
        ' Zero here would make btnNext refuse, but btnNext stays disabled until Shown has counted.
        m_TotalBootGPSPicNum = 0

        TabControl1.SelectedIndex = 0

        '対象写真の初期値を設定
        If m_BootGPSTarget = EnumBootGPSTarget.MM_AllThumbNail Or m_BootGPSTarget = EnumBootGPSTarget.MM_SelectedThumbNail Then
            OptThumbNail.Checked = True
        Else
            OptAlbum.Checked = True
        End If

        'GPS情報のない写真も作成対象にするかどうか
        CheckGPSInfo.Checked = True

        If OptThumbNail.Checked Then
            ComboGroup.Enabled = False
        Else
            ComboGroup.Enabled = True
        End If

        OptAllPic.Checked = True


        ' The selected-photos option is offered only in thumbnail mode, and only when
        ' SelectedTotalNum is non-zero.
        If OptAlbum.Checked Then
            OptSelectedPic.Enabled = False
        Else
            '選択写真が無い場合
            If SelectedTotalNum = 0 Then
                OptSelectedPic.Enabled = False
            Else
                OptSelectedPic.Enabled = True
            End If
        End If

        ' All four caches start at -1, so the first count for each thumbnail target calls
        ' GetBootTotalGPSPicNum.
        ThumbNailTotalBootGPSPicNum = -1
        ThumbNailTotalBootPicNum = -1
        ThumbNailSelectedBootGPSPicNum = -1
        ThumbNailSelectedBootPicNum = -1

    End Sub

    '対象エリア内のGPS写真数を表示する
    Private Sub ShowTotalGPSPicNum()


        Dim BootGPSTarget As EnumBootGPSTarget

        '対象写真の設定値をセット
        If OptAllPic.Checked Then
            BootGPSTarget = EnumBootGPSTarget.MM_AllThumbNail
        Else
            BootGPSTarget = EnumBootGPSTarget.MM_SelectedThumbNail
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Refresh paints the message panel at once, because the count runs on the UI thread and
        ' the panel would otherwise not appear before the work finishes.
        PanelMessage.Visible = True
        PanelMessage.Refresh()

        Dim BootGroupNo As Integer

        Select Case BootGPSTarget

            Case EnumBootGPSTarget.MM_AllThumbNail

                ' Either field at -1 means this target is uncounted. The call's text goes to the
                ' label, and the cache fields passed to it are copied into the shared totals that
                ' btnNext checks.
                If ThumbNailTotalBootPicNum = -1 Or ThumbNailTotalBootGPSPicNum = -1 Then

                    lblPicNum.Text = GetBootTotalGPSPicNum(BootGPSTarget, BootGroupNo, ThumbNailTotalBootGPSPicNum, ThumbNailTotalBootPicNum)
                    m_TotalBootGPSPicNum = ThumbNailTotalBootGPSPicNum
                    m_TotalBootPicNum = ThumbNailTotalBootPicNum

                Else

                    ' The cached path rebuilds the same label text from the stored numbers; for
                    ' example, 12 GPS photos out of 30 give "12/30枚".
                    lblPicNum.Text = ThumbNailTotalBootGPSPicNum.ToString + "/" + ThumbNailTotalBootPicNum.ToString + "枚"
                    m_TotalBootGPSPicNum = ThumbNailTotalBootGPSPicNum
                    m_TotalBootPicNum = ThumbNailTotalBootPicNum

                End If

            Case EnumBootGPSTarget.MM_SelectedThumbNail

                If ThumbNailSelectedBootPicNum = -1 Or ThumbNailSelectedBootGPSPicNum = -1 Then

                    lblPicNum.Text = GetBootTotalGPSPicNum(BootGPSTarget, BootGroupNo, ThumbNailSelectedBootGPSPicNum, ThumbNailSelectedBootPicNum)
                    m_TotalBootGPSPicNum = ThumbNailSelectedBootGPSPicNum
                    m_TotalBootPicNum = ThumbNailSelectedBootPicNum

                Else

                    lblPicNum.Text = ThumbNailSelectedBootGPSPicNum.ToString + "/" + ThumbNailSelectedBootPicNum.ToString + "枚"
                    m_TotalBootGPSPicNum = ThumbNailSelectedBootGPSPicNum
                    m_TotalBootPicNum = ThumbNailSelectedBootPicNum

                End If

            Case Else

                lblPicNum.Text = GetBootTotalGPSPicNum(BootGPSTarget, BootGroupNo, m_TotalBootGPSPicNum, m_TotalBootPicNum)

        End Select

        ' The panel is hidden and the cursor restored only after the label holds the new count.
        PanelMessage.Visible = False

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        GroupBoxDraw3DStyle(GroupBox2, e.Graphics)
        'アルバム欄のコンボボックスに接続するL型の線
        Using GrayPen As New Pen(Color.Gray, 1)
            ' A vertical line runs from below the album option, 10 px in, down to the combo's
            ' vertical centre; with a combo height of 21, CInt(10.5) rounds to even and gives 10.
            e.Graphics.DrawLine(GrayPen, OptAlbum.Left + 10, OptAlbum.Top + OptAlbum.Height, OptAlbum.Left + 10, ComboGroup.Top + CInt(ComboGroup.Height / 2))
            ' The horizontal leg of the L stops 2 px short of the combo's left edge.
            e.Graphics.DrawLine(GrayPen, OptAlbum.Left + 10, ComboGroup.Top + CInt(ComboGroup.Height / 2), ComboGroup.Left - 2, ComboGroup.Top + CInt(ComboGroup.Height / 2))
        End Using
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint
        GroupBoxDraw3DStyle(GroupBox3, e.Graphics)
        Dim grayPen As New Pen(Color.DarkGray)
        ' The separator sits 2 px below the selected-photos option and is inset 10 px from each
        ' side of the group box's client width.
        e.Graphics.DrawLine(grayPen, 10, OptSelectedPic.Top + OptSelectedPic.Height + 2, CType(sender, GroupBox).ClientRectangle.Width - 10, OptSelectedPic.Top + OptSelectedPic.Height + 2)
        grayPen.Dispose()

    End Sub
    Private Sub GroupBox4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint
        GroupBoxDraw3DStyle(GroupBox4, e.Graphics)
    End Sub

    Private Sub btnWhatMapgetPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWhatMapgetPro.Click
        ' The Process carrying the page address is handed to StartDocument; the empty Catch
        ' ignores any failure, so the dialog stays as it was.
        Try
            Dim proc As New Diagnostics.Process()
            proc.StartInfo.FileName = "http://www.vendor.example/software/mapget/mapget.html"
            StartDocument(proc)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        Try
            Dim proc As New Diagnostics.Process()
            proc.StartInfo.FileName = "http://www.vendor.example/license/license.htm"
            StartDocument(proc)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmMakeGPSMap_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Refresh and DoEvents let the form finish painting before the blocking count. Any events
        ' pumped here still see FlagFormShown as False and do nothing.
        Me.Refresh()
        Application.DoEvents()
        FlagFormShown = True

        '起動時の対象写真数の集計
        ShowTotalGPSPicNum()

        btnNext.Enabled = True   '起動時GPS写真数の集計が終わった後から有効にする

        ' Focus moves to Next only once it has been enabled after the first count.
        btnNext.Select()

    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        ' With no GPS photos the user is warned and the result stays Cancel, but the form still
        ' closes below.
        If m_TotalBootGPSPicNum = 0 Then
            MessageBox.Show("GPS情報付きの写真がありません。本機能は、GPS情報付写真が1枚以上必要です。", "撮影位置図の自動作成", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ReturnDialog = Windows.Forms.DialogResult.Cancel
            Application.DoEvents()
        Else


            ReturnDialog = Windows.Forms.DialogResult.OK

            ' The target is rewritten only in thumbnail mode; album mode leaves m_BootGPSTarget as
            ' it was.
            If OptThumbNail.Checked Then
                If OptAllPic.Checked Then
                    m_BootGPSTarget = EnumBootGPSTarget.MM_AllThumbNail
                Else
                    m_BootGPSTarget = EnumBootGPSTarget.MM_SelectedThumbNail
                End If
            End If

            ' Unchecking the box limits creation to photos that have GPS data.
            If CheckGPSInfo.Checked = False Then
                m_BootGPSPicKind = EnumGPSPicKind.MM_OnlyGPSPic
            Else
                m_BootGPSPicKind = EnumGPSPicKind.MM_AllPic
            End If
        End If

        ' Both exit paths call DoOpacity before Close.
        DoOpacity(Me)
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DoOpacity(Me)
        ReturnDialog = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub OptAlbum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAlbum.CheckedChanged

        'フォーム起動時の初期化で動作させなくするため
        If FlagFormShown = True Then
            ' Album mode forces "all photos" and disables the selected option, since selection
            ' applies only to thumbnails. Leaving album mode re-enables it only if some photos are
            ' selected.
            If OptAlbum.Checked Then
                ComboGroup.Enabled = True
                OptSelectedPic.Enabled = False
                OptAllPic.Checked = True
            Else
                ComboGroup.Enabled = False
                '選択写真が無い場合
                If SelectedTotalNum = 0 Then
                    OptSelectedPic.Enabled = False
                Else
                    OptSelectedPic.Enabled = True
                End If
            End If
            '対象GPS写真数の表示
            ShowTotalGPSPicNum()
        End If

    End Sub

    Private Sub OptThumbNail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptThumbNail.CheckedChanged

        'フォーム起動時の初期化で動作させなくするため
        If FlagFormShown = True Then
            ' Only the group combo depends on this option; the count is refreshed either way.
            If OptThumbNail.Checked Then
                ComboGroup.Enabled = False
            Else
                ComboGroup.Enabled = True

            End If
            '対象GPS写真数の表示
            ShowTotalGPSPicNum()
        End If

    End Sub

    ''' <summary>
    ''' A new album group triggers a recount.
    ''' </summary>
    Private Sub ComboGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboGroup.SelectedIndexChanged
        'フォーム起動時の初期化で動作させなくするため
        If FlagFormShown = True Then
            '対象GPS写真数の表示
            ShowTotalGPSPicNum()
        End If
    End Sub

    Private Sub btnDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDemo.Click
        Try
            Dim proc As New Diagnostics.Process()
            proc.StartInfo.FileName = "http://www.vendor.example/software/mapget/mapgetpro_movie/mapgetpro_movie.html"
            StartDocument(proc)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every change recounts, but once a target has been counted its cached path only rebuilds the
    ''' label.
    ''' </summary>
    Private Sub OptAllPic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptAllPic.CheckedChanged
        'フォーム起動時の初期化で動作させなくするため
        If FlagFormShown = True Then
            '対象GPS写真数の表示
            ShowTotalGPSPicNum()
        End If
    End Sub

    ''' <summary>
    ''' This mirrors OptAllPic's handler; both read OptAllPic inside ShowTotalGPSPicNum, so the
    ''' shown count matches whichever option ends up checked.
    ''' </summary>
    Private Sub OptSelectedPic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSelectedPic.CheckedChanged

        'フォーム起動時の初期化で動作させなくするため
        If FlagFormShown = True Then
            '対象GPS写真数の表示
            ShowTotalGPSPicNum()
        End If

    End Sub

End Class
