Partial Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents 閉じるToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents コピーToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 距離計測ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 面積計測ToolStripButton1 As ToolStripButton
    Friend WithEvents 起動時の画面に戻るToolStripButton1 As ToolStripButton
    Friend WithEvents 計測終了ToolStripButton1 As ToolStripButton
    Friend WithEvents Split1 As SplitContainer
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnWindowSize As Button
    Friend WithEvents VScroll1 As VScrollBar
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents マーカー撮影方向ありToolStripButton1 As ToolStripButton
    Friend WithEvents マーカー撮影方向なしToolStripButton1 As ToolStripButton
    Friend WithEvents 画像ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents 番号ToolStripButton1 As ToolStripButton
    Friend WithEvents 写真名ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents マーカーのみToolStripButton1 As ToolStripButton
    Friend WithEvents マーカー大ToolStripButton1 As ToolStripButton
    Friend WithEvents マーカー小ToolStripButton1 As ToolStripButton
    Friend WithEvents btnBigger As Button
    Friend WithEvents btnSmaller As Button
    Friend WithEvents txtAddress As TextBox
    Friend WithEvents ヘルプToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents バージョン情報ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ホームページに移動ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 移動経路ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents WebBrowser1 As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents Picpanel As PictureBoxInPutKey
    Friend WithEvents mnuThumbnail As ContextMenuStrip
    Friend WithEvents mnuThumbNailShow As ToolStripMenuItem
    Friend WithEvents 枠有ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 枠無ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 拡大ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 縮小ToolStripButton1 As System.Windows.Forms.ToolStripButton
End Class
