''' <summary>
''' A progress dialog whose caption and unit label are chosen on Load from the shared
''' emProgressBarFrom value. That value must be set before the form loads; an unmatched value keeps
''' the designer text. Load resets the shared FlagBreak, and Command1 sets it to True so work
''' running elsewhere can poll it and stop. Shown forces an immediate repaint.
''' </summary>
Friend Class frmProgressBar

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        FlagBreak = True
    End Sub

    Private Sub frmProgressBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FlagBreak = False
        Select Case emProgressBarFrom
            Case ProgressBarFrom.MM_PrintPreview
                Me.Text = "印刷プレビュー準備中"
                Label2.Text = "ページ"
            Case ProgressBarFrom.MM_GPSSearch
                Me.Text = "現在GPS情報を取得中です"
                Label2.Text = "%完了"
            Case ProgressBarFrom.MM_MakeMapThumbNail
                Me.Text = "現在サムネイル画像を作成中です。"
                Label2.Text = "枚数"
            Case ProgressBarFrom.MM_PicCopy
                Me.Text = "現在写真をコピー中です。"
                Label2.Text = "枚数"
        End Select
    End Sub

    Private Sub frmProgressBar_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Refresh()
    End Sub


End Class
