Partial Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGoogleMap))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.起動時の画面に戻るToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.閉じるToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.計測ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.距離計測ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.面積計測ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.計測終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarker = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkerSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDensiMapKind = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPXToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGPX = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGPXDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDegUnit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ホームページに移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.閉じるToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.コピーToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.起動時の画面に戻るToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.距離計測ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.面積計測ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.計測終了ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.マーカー撮影方向ありToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.マーカー撮影方向なしToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.画像ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.枠有ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.枠無ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.番号ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.写真名ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.マーカーのみToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.拡大ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.縮小ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.マーカー大ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.マーカー小ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.移動経路ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComboMapKind = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Split1 = New System.Windows.Forms.SplitContainer()
        Me.Picpanel = New Sky_eye.PictureBoxInPutKey()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboSortItem = New System.Windows.Forms.ComboBox()
        Me.btnBigger = New System.Windows.Forms.Button()
        Me.btnSmaller = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckCenterCrossLine = New System.Windows.Forms.CheckBox()
        Me.CheckInfoWindowShow = New System.Windows.Forms.CheckBox()
        Me.CheckTrackShow = New System.Windows.Forms.CheckBox()
        Me.CheckMarkerShow = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnWindowSize = New System.Windows.Forms.Button()
        Me.lblAeroNotice = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.mnuThumbnail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuThumbNailShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbNailDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListMapKind = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuMapKind = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuStd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAero = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPale = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split1.Panel1.SuspendLayout()
        Me.Split1.Panel2.SuspendLayout()
        Me.Split1.SuspendLayout()
        CType(Me.Picpanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.WebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuThumbnail.SuspendLayout()
        Me.mnuMapKind.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.計測ToolStripMenuItem2, Me.mnuMarker, Me.mnuDensiMapKind, Me.GPXToolStripMenuItem2, Me.mnuDegUnit, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(1108, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem, Me.起動時の画面に戻るToolStripMenuItem, Me.ToolStripMenuItem1, Me.閉じるToolStripMenuItem})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(53, 20)
        Me.mnuFile.Text = "ファイル"
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Image = CType(resources.GetObject("コピーToolStripMenuItem.Image"), System.Drawing.Image)
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(174, NumWidth)
        Me.コピーToolStripMenuItem.Text = "地図全体をコピー"
        '
        '起動時の画面に戻るToolStripMenuItem
        '
        Me.起動時の画面に戻るToolStripMenuItem.Image = CType(resources.GetObject("起動時の画面に戻るToolStripMenuItem.Image"), System.Drawing.Image)
        Me.起動時の画面に戻るToolStripMenuItem.Name = "起動時の画面に戻るToolStripMenuItem"
        Me.起動時の画面に戻るToolStripMenuItem.Size = New System.Drawing.Size(174, NumWidth)
        Me.起動時の画面に戻るToolStripMenuItem.Text = "起動時の画面に戻る"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(171, 6)
        '
        '閉じるToolStripMenuItem
        '
        Me.閉じるToolStripMenuItem.Image = CType(resources.GetObject("閉じるToolStripMenuItem.Image"), System.Drawing.Image)
        Me.閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        Me.閉じるToolStripMenuItem.Size = New System.Drawing.Size(174, NumWidth)
        Me.閉じるToolStripMenuItem.Text = "終了"
        '
        '計測ToolStripMenuItem2
        '
        Me.計測ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.距離計測ToolStripMenuItem, Me.面積計測ToolStripMenuItem, Me.計測終了ToolStripMenuItem})
        Me.計測ToolStripMenuItem2.Name = "計測ToolStripMenuItem2"
        Me.計測ToolStripMenuItem2.Size = New System.Drawing.Size(43, 20)
        Me.計測ToolStripMenuItem2.Text = "計測"
        '
        '距離計測ToolStripMenuItem
        '
        Me.距離計測ToolStripMenuItem.Image = CType(resources.GetObject("距離計測ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.距離計測ToolStripMenuItem.Name = "距離計測ToolStripMenuItem"
        Me.距離計測ToolStripMenuItem.Size = New System.Drawing.Size(122, NumWidth)
        Me.距離計測ToolStripMenuItem.Text = "距離計測"
        '
        '面積計測ToolStripMenuItem
        '
        Me.面積計測ToolStripMenuItem.Image = CType(resources.GetObject("面積計測ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.面積計測ToolStripMenuItem.Name = "面積計測ToolStripMenuItem"
        Me.面積計測ToolStripMenuItem.Size = New System.Drawing.Size(122, NumWidth)
        Me.面積計測ToolStripMenuItem.Text = "面積計測"
        '
        '計測終了ToolStripMenuItem
        '
        Me.計測終了ToolStripMenuItem.Image = CType(resources.GetObject("計測終了ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.計測終了ToolStripMenuItem.Name = "計測終了ToolStripMenuItem"
        Me.計測終了ToolStripMenuItem.Size = New System.Drawing.Size(122, NumWidth)
        Me.計測終了ToolStripMenuItem.Text = "計測終了"
        '
        'mnuMarker
        '
        Me.mnuMarker.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarkerSetting})
        Me.mnuMarker.Name = "mnuMarker"
        Me.mnuMarker.Size = New System.Drawing.Size(53, 20)
        Me.mnuMarker.Text = "マーカー"
        '
        'mnuMarkerSetting
        '
        Me.mnuMarkerSetting.Image = CType(resources.GetObject("mnuMarkerSetting.Image"), System.Drawing.Image)
        Me.mnuMarkerSetting.Name = "mnuMarkerSetting"
        Me.mnuMarkerSetting.Size = New System.Drawing.Size(142, NumWidth)
        Me.mnuMarkerSetting.Text = "マーカーの設定"
        '
        'mnuDensiMapKind
        '
        Me.mnuDensiMapKind.Name = "mnuDensiMapKind"
        Me.mnuDensiMapKind.Size = New System.Drawing.Size(67, 20)
        Me.mnuDensiMapKind.Text = "背景地図"
        '
        'GPXToolStripMenuItem2
        '
        Me.GPXToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGPX, Me.mnuGPXDelete})
        Me.GPXToolStripMenuItem2.Name = "GPXToolStripMenuItem2"
        Me.GPXToolStripMenuItem2.Size = New System.Drawing.Size(67, 20)
        Me.GPXToolStripMenuItem2.Text = "移動経路"
        '
        'mnuGPX
        '
        Me.mnuGPX.Image = CType(resources.GetObject("mnuGPX.Image"), System.Drawing.Image)
        Me.mnuGPX.Name = "mnuGPX"
        Me.mnuGPX.Size = New System.Drawing.Size(156, NumWidth)
        Me.mnuGPX.Text = "移動経路の設定"
        '
        'mnuGPXDelete
        '
        Me.mnuGPXDelete.Image = CType(resources.GetObject("mnuGPXDelete.Image"), System.Drawing.Image)
        Me.mnuGPXDelete.Name = "mnuGPXDelete"
        Me.mnuGPXDelete.Size = New System.Drawing.Size(156, NumWidth)
        Me.mnuGPXDelete.Text = "移動経路の消去"
        '
        'mnuDegUnit
        '
        Me.mnuDegUnit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDMS, Me.mnuD})
        Me.mnuDegUnit.Name = "mnuDegUnit"
        Me.mnuDegUnit.Size = New System.Drawing.Size(101, 20)
        Me.mnuDegUnit.Text = "経度緯度の単位"
        '
        'mnuDMS
        '
        Me.mnuDMS.Name = "mnuDMS"
        Me.mnuDMS.Size = New System.Drawing.Size(110, NumWidth)
        Me.mnuDMS.Text = "度分秒"
        '
        'mnuD
        '
        Me.mnuD.Name = "mnuD"
        Me.mnuD.Size = New System.Drawing.Size(110, NumWidth)
        Me.mnuD.Text = "度"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプToolStripMenuItem2, Me.バージョン情報ToolStripMenuItem, Me.ホームページに移動ToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'ヘルプToolStripMenuItem2
        '
        Me.ヘルプToolStripMenuItem2.Image = CType(resources.GetObject("ヘルプToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ヘルプToolStripMenuItem2.Name = "ヘルプToolStripMenuItem2"
        Me.ヘルプToolStripMenuItem2.Size = New System.Drawing.Size(162, NumWidth)
        Me.ヘルプToolStripMenuItem2.Text = "ヘルプ"
        '
        'バージョン情報ToolStripMenuItem
        '
        Me.バージョン情報ToolStripMenuItem.Image = CType(resources.GetObject("バージョン情報ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        Me.バージョン情報ToolStripMenuItem.Size = New System.Drawing.Size(162, NumWidth)
        Me.バージョン情報ToolStripMenuItem.Text = "バージョン情報"
        '
        'ホームページに移動ToolStripMenuItem
        '
        Me.ホームページに移動ToolStripMenuItem.Image = CType(resources.GetObject("ホームページに移動ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ホームページに移動ToolStripMenuItem.Name = "ホームページに移動ToolStripMenuItem"
        Me.ホームページに移動ToolStripMenuItem.Size = New System.Drawing.Size(162, NumWidth)
        Me.ホームページに移動ToolStripMenuItem.Text = "ホームページに移動"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.閉じるToolStripButton1, Me.コピーToolStripButton1, Me.起動時の画面に戻るToolStripButton1, Me.ToolStripSeparator6, Me.距離計測ToolStripButton1, Me.面積計測ToolStripButton1, Me.計測終了ToolStripButton1, Me.ToolStripSeparator1, Me.マーカー撮影方向ありToolStripButton1, Me.マーカー撮影方向なしToolStripButton1, Me.画像ToolStripButton1, Me.ToolStripSeparator2, Me.枠有ToolStripButton1, Me.枠無ToolStripButton1, Me.番号ToolStripButton1, Me.写真名ToolStripButton1, Me.マーカーのみToolStripButton1, Me.ToolStripSeparator3, Me.拡大ToolStripButton1, Me.縮小ToolStripButton1, Me.マーカー大ToolStripButton1, Me.マーカー小ToolStripButton1, Me.ToolStripSeparator7, Me.移動経路ToolStripButton1, Me.ToolStripSeparator5, Me.ComboMapKind, Me.ToolStripSeparator4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1108, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        '閉じるToolStripButton1
        '
        Me.閉じるToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.閉じるToolStripButton1.Image = CType(resources.GetObject("閉じるToolStripButton1.Image"), System.Drawing.Image)
        Me.閉じるToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.閉じるToolStripButton1.Name = "閉じるToolStripButton1"
        Me.閉じるToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.閉じるToolStripButton1.Text = "閉じる"
        '
        'コピーToolStripButton1
        '
        Me.コピーToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.コピーToolStripButton1.Image = CType(resources.GetObject("コピーToolStripButton1.Image"), System.Drawing.Image)
        Me.コピーToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.コピーToolStripButton1.Name = "コピーToolStripButton1"
        Me.コピーToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.コピーToolStripButton1.Text = "地図全体をコピー"
        '
        '起動時の画面に戻るToolStripButton1
        '
        Me.起動時の画面に戻るToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.起動時の画面に戻るToolStripButton1.Image = CType(resources.GetObject("起動時の画面に戻るToolStripButton1.Image"), System.Drawing.Image)
        Me.起動時の画面に戻るToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.起動時の画面に戻るToolStripButton1.Name = "起動時の画面に戻るToolStripButton1"
        Me.起動時の画面に戻るToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.起動時の画面に戻るToolStripButton1.Text = "起動時の画面に戻る"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        '距離計測ToolStripButton1
        '
        Me.距離計測ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.距離計測ToolStripButton1.Image = CType(resources.GetObject("距離計測ToolStripButton1.Image"), System.Drawing.Image)
        Me.距離計測ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.距離計測ToolStripButton1.Name = "距離計測ToolStripButton1"
        Me.距離計測ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.距離計測ToolStripButton1.Text = "距離計測"
        '
        '面積計測ToolStripButton1
        '
        Me.面積計測ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.面積計測ToolStripButton1.Image = CType(resources.GetObject("面積計測ToolStripButton1.Image"), System.Drawing.Image)
        Me.面積計測ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.面積計測ToolStripButton1.Name = "面積計測ToolStripButton1"
        Me.面積計測ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.面積計測ToolStripButton1.Text = "面積計測"
        '
        '計測終了ToolStripButton1
        '
        Me.計測終了ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.計測終了ToolStripButton1.Image = CType(resources.GetObject("計測終了ToolStripButton1.Image"), System.Drawing.Image)
        Me.計測終了ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.計測終了ToolStripButton1.Name = "計測終了ToolStripButton1"
        Me.計測終了ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.計測終了ToolStripButton1.Text = "計測終了"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'マーカー撮影方向ありToolStripButton1
        '
        Me.マーカー撮影方向ありToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.マーカー撮影方向ありToolStripButton1.Image = CType(resources.GetObject("マーカー撮影方向ありToolStripButton1.Image"), System.Drawing.Image)
        Me.マーカー撮影方向ありToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.マーカー撮影方向ありToolStripButton1.Name = "マーカー撮影方向ありToolStripButton1"
        Me.マーカー撮影方向ありToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.マーカー撮影方向ありToolStripButton1.Text = "マーカー(撮影方向あり)"
        '
        'マーカー撮影方向なしToolStripButton1
        '
        Me.マーカー撮影方向なしToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.マーカー撮影方向なしToolStripButton1.Image = CType(resources.GetObject("マーカー撮影方向なしToolStripButton1.Image"), System.Drawing.Image)
        Me.マーカー撮影方向なしToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.マーカー撮影方向なしToolStripButton1.Name = "マーカー撮影方向なしToolStripButton1"
        Me.マーカー撮影方向なしToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.マーカー撮影方向なしToolStripButton1.Text = "マーカー(撮影方向なし)"
        '
        '画像ToolStripButton1
        '
        Me.画像ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.画像ToolStripButton1.Image = CType(resources.GetObject("画像ToolStripButton1.Image"), System.Drawing.Image)
        Me.画像ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.画像ToolStripButton1.Name = "画像ToolStripButton1"
        Me.画像ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.画像ToolStripButton1.Text = "画像"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '枠有ToolStripButton1
        '
        Me.枠有ToolStripButton1.Image = CType(resources.GetObject("枠有ToolStripButton1.Image"), System.Drawing.Image)
        Me.枠有ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.枠有ToolStripButton1.Name = "枠有ToolStripButton1"
        Me.枠有ToolStripButton1.Size = New System.Drawing.Size(51, NumWidth)
        Me.枠有ToolStripButton1.Text = "枠有"
        '
        '枠無ToolStripButton1
        '
        Me.枠無ToolStripButton1.Image = CType(resources.GetObject("枠無ToolStripButton1.Image"), System.Drawing.Image)
        Me.枠無ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.枠無ToolStripButton1.Name = "枠無ToolStripButton1"
        Me.枠無ToolStripButton1.Size = New System.Drawing.Size(51, NumWidth)
        Me.枠無ToolStripButton1.Text = "枠無"
        '
        '番号ToolStripButton1
        '
        Me.番号ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.番号ToolStripButton1.Image = CType(resources.GetObject("番号ToolStripButton1.Image"), System.Drawing.Image)
        Me.番号ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.番号ToolStripButton1.Name = "番号ToolStripButton1"
        Me.番号ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.番号ToolStripButton1.Text = "マーカー+番号"
        '
        '写真名ToolStripButton1
        '
        Me.写真名ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.写真名ToolStripButton1.Image = CType(resources.GetObject("写真名ToolStripButton1.Image"), System.Drawing.Image)
        Me.写真名ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.写真名ToolStripButton1.Name = "写真名ToolStripButton1"
        Me.写真名ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.写真名ToolStripButton1.Text = "マーカー+ファイル名"
        '
        'マーカーのみToolStripButton1
        '
        Me.マーカーのみToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.マーカーのみToolStripButton1.Image = CType(resources.GetObject("マーカーのみToolStripButton1.Image"), System.Drawing.Image)
        Me.マーカーのみToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.マーカーのみToolStripButton1.Name = "マーカーのみToolStripButton1"
        Me.マーカーのみToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.マーカーのみToolStripButton1.Text = "マーカーのみ"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        '拡大ToolStripButton1
        '
        Me.拡大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.拡大ToolStripButton1.Image = CType(resources.GetObject("拡大ToolStripButton1.Image"), System.Drawing.Image)
        Me.拡大ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.拡大ToolStripButton1.Name = "拡大ToolStripButton1"
        Me.拡大ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.拡大ToolStripButton1.Text = "サムネイル画像の拡大"
        '
        '縮小ToolStripButton1
        '
        Me.縮小ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.縮小ToolStripButton1.Image = CType(resources.GetObject("縮小ToolStripButton1.Image"), System.Drawing.Image)
        Me.縮小ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.縮小ToolStripButton1.Name = "縮小ToolStripButton1"
        Me.縮小ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.縮小ToolStripButton1.Text = "サムネイル画像の縮小"
        '
        'マーカー大ToolStripButton1
        '
        Me.マーカー大ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.マーカー大ToolStripButton1.Image = CType(resources.GetObject("マーカー大ToolStripButton1.Image"), System.Drawing.Image)
        Me.マーカー大ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.マーカー大ToolStripButton1.Name = "マーカー大ToolStripButton1"
        Me.マーカー大ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.マーカー大ToolStripButton1.Text = "マーカーのサイズ大"
        '
        'マーカー小ToolStripButton1
        '
        Me.マーカー小ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.マーカー小ToolStripButton1.Image = CType(resources.GetObject("マーカー小ToolStripButton1.Image"), System.Drawing.Image)
        Me.マーカー小ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.マーカー小ToolStripButton1.Name = "マーカー小ToolStripButton1"
        Me.マーカー小ToolStripButton1.Size = New System.Drawing.Size(23, NumWidth)
        Me.マーカー小ToolStripButton1.Text = "マーカーのサイズ小"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        '移動経路ToolStripButton1
        '
        Me.移動経路ToolStripButton1.Image = CType(resources.GetObject("移動経路ToolStripButton1.Image"), System.Drawing.Image)
        Me.移動経路ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.移動経路ToolStripButton1.Name = "移動経路ToolStripButton1"
        Me.移動経路ToolStripButton1.Size = New System.Drawing.Size(75, NumWidth)
        Me.移動経路ToolStripButton1.Text = "移動経路"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ComboMapKind
        '
        Me.ComboMapKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMapKind.Items.AddRange(New Object() {"標準地図", "航空写真", "淡色地図"})
        Me.ComboMapKind.Name = "ComboMapKind"
        Me.ComboMapKind.Size = New System.Drawing.Size(110, 25)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'Split1
        '
        Me.Split1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Split1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split1.IsSplitterFixed = True
        Me.Split1.Location = New System.Drawing.Point(0, 49)
        Me.Split1.Name = "Split1"
        '
        'Split1.Panel1
        '
        Me.Split1.Panel1.Controls.Add(Me.Picpanel)
        Me.Split1.Panel1.Controls.Add(Me.VScroll1)
        Me.Split1.Panel1.Controls.Add(Me.Panel1)
        Me.Split1.Panel1.Controls.Add(Me.Panel2)
        Me.Split1.Panel1.Controls.Add(Me.Panel3)
        '
        'Split1.Panel2
        '
        Me.Split1.Panel2.Controls.Add(Me.lblAeroNotice)
        Me.Split1.Panel2.Controls.Add(Me.WebBrowser1)
        Me.Split1.Size = New System.Drawing.Size(1108, 481)
        Me.Split1.SplitterDistance = 268
        Me.Split1.TabIndex = 6
        '
        'Picpanel
        '
        Me.Picpanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Picpanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Picpanel.Location = New System.Drawing.Point(0, 113)
        Me.Picpanel.Name = "Picpanel"
        Me.Picpanel.Size = New System.Drawing.Size(245, 364)
        Me.Picpanel.TabIndex = 6
        Me.Picpanel.TabStop = False
        '
        'VScroll1
        '
        Me.VScroll1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScroll1.Location = New System.Drawing.Point(245, 113)
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(19, 364)
        Me.VScroll1.TabIndex = 5
        Me.VScroll1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ComboSortItem)
        Me.Panel1.Controls.Add(Me.btnBigger)
        Me.Panel1.Controls.Add(Me.btnSmaller)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 83)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(264, 30)
        Me.Panel1.TabIndex = 4
        '
        'ComboSortItem
        '
        Me.ComboSortItem.BackColor = System.Drawing.Color.White
        Me.ComboSortItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSortItem.FormattingEnabled = True
        Me.ComboSortItem.Items.AddRange(New Object() {"名前順", "撮影日順"})
        Me.ComboSortItem.Location = New System.Drawing.Point(185, 5)
        Me.ComboSortItem.Name = "ComboSortItem"
        Me.ComboSortItem.Size = New System.Drawing.Size(75, 20)
        Me.ComboSortItem.TabIndex = 10
        '
        'btnBigger
        '
        Me.btnBigger.BackColor = System.Drawing.Color.White
        Me.btnBigger.Image = CType(resources.GetObject("btnBigger.Image"), System.Drawing.Image)
        Me.btnBigger.Location = New System.Drawing.Point(122, 4)
        Me.btnBigger.Name = "btnBigger"
        Me.btnBigger.Size = New System.Drawing.Size(25, 23)
        Me.btnBigger.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnBigger, "拡大")
        Me.btnBigger.UseVisualStyleBackColor = False
        '
        'btnSmaller
        '
        Me.btnSmaller.BackColor = System.Drawing.Color.White
        Me.btnSmaller.Image = CType(resources.GetObject("btnSmaller.Image"), System.Drawing.Image)
        Me.btnSmaller.Location = New System.Drawing.Point(95, 4)
        Me.btnSmaller.Name = "btnSmaller"
        Me.btnSmaller.Size = New System.Drawing.Size(25, 23)
        Me.btnSmaller.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnSmaller, "縮小")
        Me.btnSmaller.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "■画像一覧"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Panel2.Controls.Add(Me.CheckCenterCrossLine)
        Me.Panel2.Controls.Add(Me.CheckInfoWindowShow)
        Me.Panel2.Controls.Add(Me.CheckTrackShow)
        Me.Panel2.Controls.Add(Me.CheckMarkerShow)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 30)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(264, 53)
        Me.Panel2.TabIndex = 7
        '
        'CheckCenterCrossLine
        '
        Me.CheckCenterCrossLine.AutoSize = True
        Me.CheckCenterCrossLine.BackColor = System.Drawing.Color.Transparent
        Me.CheckCenterCrossLine.ForeColor = System.Drawing.Color.White
        Me.CheckCenterCrossLine.Location = New System.Drawing.Point(106, 28)
        Me.CheckCenterCrossLine.Name = "CheckCenterCrossLine"
        Me.CheckCenterCrossLine.Size = New System.Drawing.Size(108, 16)
        Me.CheckCenterCrossLine.TabIndex = 3
        Me.CheckCenterCrossLine.Text = "地図中央十字線"
        Me.CheckCenterCrossLine.UseVisualStyleBackColor = False
        '
        'CheckInfoWindowShow
        '
        Me.CheckInfoWindowShow.AutoSize = True
        Me.CheckInfoWindowShow.BackColor = System.Drawing.Color.Transparent
        Me.CheckInfoWindowShow.ForeColor = System.Drawing.Color.White
        Me.CheckInfoWindowShow.Location = New System.Drawing.Point(106, 8)
        Me.CheckInfoWindowShow.Name = "CheckInfoWindowShow"
        Me.CheckInfoWindowShow.Size = New System.Drawing.Size(147, 16)
        Me.CheckInfoWindowShow.TabIndex = 2
        Me.CheckInfoWindowShow.Text = "情報ウィンドウ(選択画像)"
        Me.CheckInfoWindowShow.UseVisualStyleBackColor = False
        '
        'CheckTrackShow
        '
        Me.CheckTrackShow.AutoSize = True
        Me.CheckTrackShow.ForeColor = System.Drawing.Color.White
        Me.CheckTrackShow.Location = New System.Drawing.Point(19, 28)
        Me.CheckTrackShow.Name = "CheckTrackShow"
        Me.CheckTrackShow.Size = New System.Drawing.Size(72, 16)
        Me.CheckTrackShow.TabIndex = 1
        Me.CheckTrackShow.Text = "移動経路"
        Me.CheckTrackShow.UseVisualStyleBackColor = True
        '
        'CheckMarkerShow
        '
        Me.CheckMarkerShow.AutoSize = True
        Me.CheckMarkerShow.ForeColor = System.Drawing.Color.White
        Me.CheckMarkerShow.Location = New System.Drawing.Point(19, 8)
        Me.CheckMarkerShow.Name = "CheckMarkerShow"
        Me.CheckMarkerShow.Size = New System.Drawing.Size(62, 16)
        Me.CheckMarkerShow.TabIndex = 0
        Me.CheckMarkerShow.Text = "マーカー"
        Me.CheckMarkerShow.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.btnWindowSize)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(264, 30)
        Me.Panel3.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "■表示設定"
        '
        'btnWindowSize
        '
        Me.btnWindowSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWindowSize.BackColor = System.Drawing.Color.White
        Me.btnWindowSize.Image = CType(resources.GetObject("btnWindowSize.Image"), System.Drawing.Image)
        Me.btnWindowSize.Location = New System.Drawing.Point(232, 2)
        Me.btnWindowSize.Name = "btnWindowSize"
        Me.btnWindowSize.Size = New System.Drawing.Size(26, 26)
        Me.btnWindowSize.TabIndex = 3
        Me.btnWindowSize.UseVisualStyleBackColor = False
        '
        'lblAeroNotice
        '
        Me.lblAeroNotice.AutoSize = True
        Me.lblAeroNotice.BackColor = System.Drawing.Color.White
        Me.lblAeroNotice.Location = New System.Drawing.Point(409, 6)
        Me.lblAeroNotice.Name = "lblAeroNotice"
        Me.lblAeroNotice.Size = New System.Drawing.Size(586, 12)
        Me.lblAeroNotice.TabIndex = 1
        Me.lblAeroNotice.Text = "(※地理院地図の航空写真は、全国を網羅していません。航空写真が表示されない場合は、Google Mapをご利用下さい。)"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowExternalDrop = True
        Me.WebBrowser1.BackColor = System.Drawing.SystemColors.Control
        Me.WebBrowser1.CreationProperties = Nothing
        Me.WebBrowser1.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(832, 477)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.ZoomFactor = 1.0R
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(717, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "選択されたマーカーの住所："
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(860, 26)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ReadOnly = True
        Me.txtAddress.Size = New System.Drawing.Size(197, 19)
        Me.txtAddress.TabIndex = 2
        Me.txtAddress.TabStop = False
        '
        'mnuThumbnail
        '
        Me.mnuThumbnail.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.mnuThumbnail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuThumbNailShow, Me.mnuThumbNailDelete})
        Me.mnuThumbnail.Name = "mnuThumbnail"
        Me.mnuThumbnail.Size = New System.Drawing.Size(247, 48)
        '
        'mnuThumbNailShow
        '
        Me.mnuThumbNailShow.Name = "mnuThumbNailShow"
        Me.mnuThumbNailShow.Size = New System.Drawing.Size(246, NumWidth)
        Me.mnuThumbNailShow.Text = "サムネイル画像表示"
        '
        'mnuThumbNailDelete
        '
        Me.mnuThumbNailDelete.Name = "mnuThumbNailDelete"
        Me.mnuThumbNailDelete.Size = New System.Drawing.Size(246, NumWidth)
        Me.mnuThumbNailDelete.Text = "この画像をサムネイル欄から除外する"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'ImageListMapKind
        '
        Me.ImageListMapKind.ImageStream = CType(resources.GetObject("ImageListMapKind.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMapKind.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMapKind.Images.SetKeyName(0, "標準地図.jpg")
        Me.ImageListMapKind.Images.SetKeyName(1, "航空写真.jpg")
        Me.ImageListMapKind.Images.SetKeyName(2, "淡色地図.jpg")
        '
        'mnuMapKind
        '
        Me.mnuMapKind.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStd, Me.mnuAero, Me.mnuPale})
        Me.mnuMapKind.Name = "ｍnuMapKind"
        Me.mnuMapKind.Size = New System.Drawing.Size(123, 70)
        '
        'mnuStd
        '
        Me.mnuStd.Image = CType(resources.GetObject("mnuStd.Image"), System.Drawing.Image)
        Me.mnuStd.Name = "mnuStd"
        Me.mnuStd.Size = New System.Drawing.Size(122, NumWidth)
        Me.mnuStd.Text = "標準地図"
        '
        'mnuAero
        '
        Me.mnuAero.Image = CType(resources.GetObject("mnuAero.Image"), System.Drawing.Image)
        Me.mnuAero.Name = "mnuAero"
        Me.mnuAero.Size = New System.Drawing.Size(122, NumWidth)
        Me.mnuAero.Text = "航空写真"
        '
        'mnuPale
        '
        Me.mnuPale.Image = CType(resources.GetObject("mnuPale.Image"), System.Drawing.Image)
        Me.mnuPale.Name = "mnuPale"
        Me.mnuPale.Size = New System.Drawing.Size(122, NumWidth)
        Me.mnuPale.Text = "淡色地図"
        '
        'frmGoogleMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1108, 530)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Split1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmGoogleMap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Google Map"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Split1.Panel1.ResumeLayout(False)
        Me.Split1.Panel2.ResumeLayout(False)
        Me.Split1.Panel2.PerformLayout()
        CType(Me.Split1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split1.ResumeLayout(False)
        CType(Me.Picpanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.WebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuThumbnail.ResumeLayout(False)
        Me.mnuMapKind.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
