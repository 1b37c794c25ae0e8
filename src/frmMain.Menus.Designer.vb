Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuFileFolderPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileFolderCut2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFolderCopy2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileFolderPaste2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFolderDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbNailPaste As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tv1 As Sky_eye.TV
    Friend WithEvents mnuFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents お気に入りフォルダ欄表示非表示FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents お気に入りフォルダに登録WToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 登録フォルダの表示移動削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォルダの名前変更ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新規フォルダの作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents フォルダの削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents フォルダの表示更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThumbnail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全選択ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全解除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPS情報検索ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 拡大ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 縮小ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents クリップボードにコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 名前の変更ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サムネイル画像ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Exifサムネイルを使用するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Exifサムネイルを使用しないToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents サムネイル欄表示更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoogleEarth表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoogleMap表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
