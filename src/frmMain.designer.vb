Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        MenuStrip1 = New MenuStrip()
        GPS情報付きJPEGファイル読み込みToolStripMenuItem = New ToolStripMenuItem()
        閉じるToolStripMenuItem = New ToolStripMenuItem()
        印刷ToolStripMenuItem = New ToolStripMenuItem()
        mnuFolder = New ToolStripMenuItem()
        お気に入りフォルダ欄表示非表示FToolStripMenuItem = New ToolStripMenuItem()
        お気に入りフォルダに登録WToolStripMenuItem = New ToolStripMenuItem()
        登録フォルダの表示移動削除ToolStripMenuItem = New ToolStripMenuItem()
        フォルダの名前変更ToolStripMenuItem = New ToolStripMenuItem()
        新規フォルダの作成ToolStripMenuItem = New ToolStripMenuItem()
        フォルダの削除ToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem9 = New ToolStripSeparator()
        フォルダの表示更新ToolStripMenuItem = New ToolStripMenuItem()
        mnuThumbnail = New ToolStripMenuItem()
        全選択ToolStripMenuItem = New ToolStripMenuItem()
        全解除ToolStripMenuItem = New ToolStripMenuItem()
        GPS情報検索ToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem12 = New ToolStripSeparator()
        拡大ToolStripMenuItem = New ToolStripMenuItem()
        縮小ToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem14 = New ToolStripSeparator()
        クリップボードにコピーToolStripMenuItem = New ToolStripMenuItem()
        名前の変更ToolStripMenuItem1 = New ToolStripMenuItem()
        ToolStripMenuItem15 = New ToolStripSeparator()
        サムネイル画像ToolStripMenuItem = New ToolStripMenuItem()
        Exifサムネイルを使用するToolStripMenuItem = New ToolStripMenuItem()
        Exifサムネイルを使用しないToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator13 = New ToolStripSeparator()
        サムネイル欄表示更新ToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem16 = New ToolStripMenuItem()
        GoogleEarth表示ToolStripMenuItem = New ToolStripMenuItem()
        GoogleMap表示ToolStripMenuItem = New ToolStripMenuItem()
        DensiMapToolStripMenuItem17 = New ToolStripMenuItem()
        撮影位置図の作成ToolStripMenuItem1 = New ToolStripMenuItem()
        GPXデータの表示ToolStripMenuItem = New ToolStripMenuItem()
        mnuOption = New ToolStripMenuItem()
        キャッシュファイルの表示設定ToolStripMenuItem = New ToolStripMenuItem()
        mnuDegUnit = New ToolStripMenuItem()
        mnuDMS = New ToolStripMenuItem()
        mnuD = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripMenuItem()
        ToolStripMenuItem18 = New ToolStripSeparator()
        mnuSettingFileDelete = New ToolStripMenuItem()
        ヘルプToolStripMenuItem = New ToolStripMenuItem()
        ヘルプToolStripMenuItem2 = New ToolStripMenuItem()
        バージョン情報ToolStripMenuItem = New ToolStripMenuItem()
        ホームページに移動ToolStripMenuItem = New ToolStripMenuItem()
        ToolStrip2 = New ToolStrip()
        ToolStripLabel1 = New ToolStripLabel()
        ComboBox = New ToolStripComboBox()
        ToolStrip1 = New ToolStrip()
        終了ToolStripButton1 = New ToolStripButton()
        サムネイル印刷ToolStripButton1 = New ToolStripButton()
        ToolStripSeparator10 = New ToolStripSeparator()
        FavoriteFolderOnOff = New ToolStripButton()
        ToolStripSeparator11 = New ToolStripSeparator()
        フォルダツリー表示更新ToolStripButton1 = New ToolStripButton()
        ToolStripSeparator14 = New ToolStripSeparator()
        CheckShowPicNum = New ToolStripButton()
        SpaceToolStrip = New ToolStripLabel()
        戻るToolStripButton1 = New ToolStripButton()
        進むToolStripButton1 = New ToolStripButton()
        一つ上の階層へToolStripButton1 = New ToolStripButton()
        ToolStripSeparator2 = New ToolStripSeparator()
        拡大ToolStripButton1 = New ToolStripButton()
        縮小ToolStripButton1 = New ToolStripButton()
        ToolStripSeparator3 = New ToolStripSeparator()
        サムネイル全選択ToolStripButton1 = New ToolStripButton()
        サムネイル全解除ToolStripButton1 = New ToolStripButton()
        ToolStripSeparator5 = New ToolStripSeparator()
        btnRefresh = New ToolStripButton()
        ToolStripSeparator6 = New ToolStripSeparator()
        GPS情報検索ToolStripButton1 = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        GoogleEarthToolStripButton1 = New ToolStripButton()
        ToolStripSeparator7 = New ToolStripSeparator()
        GoogleMapToolStripButton1 = New ToolStripButton()
        ToolStripSeparator15 = New ToolStripSeparator()
        DensiMapToolStripButton1 = New ToolStripButton()
        ToolStripSeparator8 = New ToolStripSeparator()
        撮影位置図の作成ToolStripButton = New ToolStripButton()
        ToolStripSeparator9 = New ToolStripSeparator()
        GPXデータの表示ToolStripButton1 = New ToolStripButton()
        ToolStripSeparator12 = New ToolStripSeparator()
        ProgressBar1 = New ToolStripProgressBar()
        ToolStripLabel2 = New ToolStripLabel()
        btnBreak = New ToolStripButton()
        ToolStripSeparator16 = New ToolStripSeparator()
        Split1 = New SplitContainer()
        Split4 = New SplitContainer()
        PanelMessage3 = New Panel()
        lblMessage3 = New Label()
        ListFavorite = New ListView()
        Tv1 = New TV()
        Split2 = New SplitContainer()
        lblWaiting = New Label()
        lblConnecting = New Label()
        VScroll1 = New VScrollBar()
        ListView2 = New ListView()
        PicPanel = New PictureBox()
        ListView1 = New ListView()
        mnuPopUp = New ContextMenuStrip(components)
        コピーToolStripMenuItem = New ToolStripMenuItem()
        btnWindowSize = New Button()
        btnExifCopy = New Button()
        mnuThumbnailPopUp = New ContextMenuStrip(components)
        ファイル名ToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        画像表示ToolStripMenuItem1 = New ToolStripMenuItem()
        ToolStripMenuItem5 = New ToolStripSeparator()
        mnuRefresh = New ToolStripMenuItem()
        mnuPerfectRefresh = New ToolStripMenuItem()
        ToolStripMenuItem6 = New ToolStripSeparator()
        mnuFileFolderCut = New ToolStripMenuItem()
        mnuFileFolderCopy = New ToolStripMenuItem()
        mnuFileFolderPaste = New ToolStripMenuItem()
        ToolStripMenuItem4 = New ToolStripSeparator()
        名前の変更ToolStripMenuItem = New ToolStripMenuItem()
        Exif撮影情報表示ToolStripMenuItem = New ToolStripMenuItem()
        削除ToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripSeparator()
        印刷ToolStripMenuItem4 = New ToolStripMenuItem()
        撮影位置を表示ToolStripMenuItem = New ToolStripMenuItem()
        GoogleEarthToolStripMenuItem1 = New ToolStripMenuItem()
        GoogleMapToolStripMenuItem1 = New ToolStripMenuItem()
        StatusStrip1 = New StatusStrip()
        ToolStripStatusLabel1 = New ToolStripStatusLabel()
        ToolStripStatusLabel2 = New ToolStripStatusLabel()
        ToolStripStatusLabel3 = New ToolStripStatusLabel()
        ToolStripStatusLabel4 = New ToolStripStatusLabel()
        ToolStripStatusLabel5 = New ToolStripStatusLabel()
        ToolStripStatusLabel6 = New ToolStripStatusLabel()
        ToolTip1 = New ToolTip(components)
        mnuFavoriteList = New ContextMenuStrip(components)
        mnuFavoriteEdit0 = New ToolStripMenuItem()
        ToolStripMenuItem11 = New ToolStripSeparator()
        mnuFavoriteEdit2 = New ToolStripMenuItem()
        mnuFavoriteEdit3 = New ToolStripMenuItem()
        ToolStripMenuItem13 = New ToolStripMenuItem()
        mnuFolderEdit = New ContextMenuStrip(components)
        mnuFolderPath = New ToolStripMenuItem()
        ToolStripMenuItem10 = New ToolStripSeparator()
        mnuRegFavorite = New ToolStripMenuItem()
        ToolStripMenuItem7 = New ToolStripSeparator()
        mnuFileFolderCut2 = New ToolStripMenuItem()
        mnuFileFolderCopy2 = New ToolStripMenuItem()
        mnuFileFolderPaste2 = New ToolStripMenuItem()
        ToolStripMenuItem8 = New ToolStripSeparator()
        mnuFolderRename = New ToolStripMenuItem()
        mnuMakeNewFolder = New ToolStripMenuItem()
        mnuFolderDelete = New ToolStripMenuItem()
        mnuFolderSetting = New ContextMenuStrip(components)
        ToolStripMenuItem1 = New ToolStripMenuItem()
        Timer2 = New Timer(components)
        mnuThumbNailPaste = New ContextMenuStrip(components)
        mnuPaste = New ToolStripMenuItem()
        ImageListMapKind = New ImageList(components)
        Timer1 = New Timer(components)
        MenuStrip1.SuspendLayout()
        ToolStrip2.SuspendLayout()
        ToolStrip1.SuspendLayout()
        CType(Split1, ComponentModel.ISupportInitialize).BeginInit()
        Split1.Panel1.SuspendLayout()
        Split1.Panel2.SuspendLayout()
        Split1.SuspendLayout()
        CType(Split4, ComponentModel.ISupportInitialize).BeginInit()
        Split4.Panel1.SuspendLayout()
        Split4.Panel2.SuspendLayout()
        Split4.SuspendLayout()
        PanelMessage3.SuspendLayout()
        CType(Split2, ComponentModel.ISupportInitialize).BeginInit()
        Split2.Panel1.SuspendLayout()
        Split2.Panel2.SuspendLayout()
        Split2.SuspendLayout()
        CType(PicPanel, ComponentModel.ISupportInitialize).BeginInit()
        mnuPopUp.SuspendLayout()
        mnuThumbnailPopUp.SuspendLayout()
        StatusStrip1.SuspendLayout()
        mnuFavoriteList.SuspendLayout()
        mnuFolderEdit.SuspendLayout()
        mnuFolderSetting.SuspendLayout()
        mnuThumbNailPaste.SuspendLayout()
        SuspendLayout()
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.BackColor = SystemColors.Control
        MenuStrip1.Items.AddRange(New ToolStripItem() {GPS情報付きJPEGファイル読み込みToolStripMenuItem, mnuFolder, mnuThumbnail, ToolStripMenuItem16, mnuOption, ヘルプToolStripMenuItem})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.RenderMode = ToolStripRenderMode.System
        MenuStrip1.Size = New Size(1264, 24)
        MenuStrip1.TabIndex = 0
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' GPS情報付きJPEGファイル読み込みToolStripMenuItem
        ' 
        GPS情報付きJPEGファイル読み込みToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {閉じるToolStripMenuItem, 印刷ToolStripMenuItem})
        GPS情報付きJPEGファイル読み込みToolStripMenuItem.Name = "GPS情報付きJPEGファイル読み込みToolStripMenuItem"
        GPS情報付きJPEGファイル読み込みToolStripMenuItem.Size = New Size(53, 20)
        GPS情報付きJPEGファイル読み込みToolStripMenuItem.Text = "ファイル"
        ' 
        ' 閉じるToolStripMenuItem
        ' 
        閉じるToolStripMenuItem.Image = CType(resources.GetObject("閉じるToolStripMenuItem.Image"), Image)
        閉じるToolStripMenuItem.Name = "閉じるToolStripMenuItem"
        閉じるToolStripMenuItem.Size = New Size(154, 22)
        閉じるToolStripMenuItem.Text = "終了"
        ' 
        ' 印刷ToolStripMenuItem
        ' 
        印刷ToolStripMenuItem.Image = CType(resources.GetObject("印刷ToolStripMenuItem.Image"), Image)
        印刷ToolStripMenuItem.Name = "印刷ToolStripMenuItem"
        印刷ToolStripMenuItem.Size = New Size(154, 22)
        印刷ToolStripMenuItem.Text = "印刷(選択画像)"
        ' 
        ' mnuFolder
        ' 
        mnuFolder.DropDownItems.AddRange(New ToolStripItem() {お気に入りフォルダ欄表示非表示FToolStripMenuItem, お気に入りフォルダに登録WToolStripMenuItem, 登録フォルダの表示移動削除ToolStripMenuItem, フォルダの名前変更ToolStripMenuItem, 新規フォルダの作成ToolStripMenuItem, フォルダの削除ToolStripMenuItem, ToolStripMenuItem9, フォルダの表示更新ToolStripMenuItem})
        mnuFolder.Name = "mnuFolder"
        mnuFolder.Size = New Size(54, 20)
        mnuFolder.Text = "フォルダ"
        ' 
        ' お気に入りフォルダ欄表示非表示FToolStripMenuItem
        ' 
        お気に入りフォルダ欄表示非表示FToolStripMenuItem.Image = CType(resources.GetObject("お気に入りフォルダ欄表示非表示FToolStripMenuItem.Image"), Image)
        お気に入りフォルダ欄表示非表示FToolStripMenuItem.Name = "お気に入りフォルダ欄表示非表示FToolStripMenuItem"
        お気に入りフォルダ欄表示非表示FToolStripMenuItem.Size = New Size(242, 22)
        お気に入りフォルダ欄表示非表示FToolStripMenuItem.Text = "お気に入りフォルダ欄_表示/非表示"
        ' 
        ' お気に入りフォルダに登録WToolStripMenuItem
        ' 
        お気に入りフォルダに登録WToolStripMenuItem.Image = CType(resources.GetObject("お気に入りフォルダに登録WToolStripMenuItem.Image"), Image)
        お気に入りフォルダに登録WToolStripMenuItem.Name = "お気に入りフォルダに登録WToolStripMenuItem"
        お気に入りフォルダに登録WToolStripMenuItem.Size = New Size(242, 22)
        お気に入りフォルダに登録WToolStripMenuItem.Text = "お気に入りフォルダに登録"
        ' 
        ' 登録フォルダの表示移動削除ToolStripMenuItem
        ' 
        登録フォルダの表示移動削除ToolStripMenuItem.Image = CType(resources.GetObject("登録フォルダの表示移動削除ToolStripMenuItem.Image"), Image)
        登録フォルダの表示移動削除ToolStripMenuItem.Name = "登録フォルダの表示移動削除ToolStripMenuItem"
        登録フォルダの表示移動削除ToolStripMenuItem.Size = New Size(242, 22)
        登録フォルダの表示移動削除ToolStripMenuItem.Text = "登録フォルダの表示移動/削除"
        ' 
        ' フォルダの名前変更ToolStripMenuItem
        ' 
        フォルダの名前変更ToolStripMenuItem.Name = "フォルダの名前変更ToolStripMenuItem"
        フォルダの名前変更ToolStripMenuItem.Size = New Size(242, 22)
        フォルダの名前変更ToolStripMenuItem.Text = "フォルダの名前変更"
        ' 
        ' 新規フォルダの作成ToolStripMenuItem
        ' 
        新規フォルダの作成ToolStripMenuItem.Image = CType(resources.GetObject("新規フォルダの作成ToolStripMenuItem.Image"), Image)
        新規フォルダの作成ToolStripMenuItem.Name = "新規フォルダの作成ToolStripMenuItem"
        新規フォルダの作成ToolStripMenuItem.Size = New Size(242, 22)
        新規フォルダの作成ToolStripMenuItem.Text = "新規フォルダの作成"
        ' 
        ' フォルダの削除ToolStripMenuItem
        ' 
        フォルダの削除ToolStripMenuItem.Image = CType(resources.GetObject("フォルダの削除ToolStripMenuItem.Image"), Image)
        フォルダの削除ToolStripMenuItem.Name = "フォルダの削除ToolStripMenuItem"
        フォルダの削除ToolStripMenuItem.Size = New Size(242, 22)
        フォルダの削除ToolStripMenuItem.Text = "フォルダの削除"
        ' 
        ' ToolStripMenuItem9
        ' 
        ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        ToolStripMenuItem9.Size = New Size(239, 6)
        ' 
        ' フォルダの表示更新ToolStripMenuItem
        ' 
        フォルダの表示更新ToolStripMenuItem.Image = CType(resources.GetObject("フォルダの表示更新ToolStripMenuItem.Image"), Image)
        フォルダの表示更新ToolStripMenuItem.Name = "フォルダの表示更新ToolStripMenuItem"
        フォルダの表示更新ToolStripMenuItem.Size = New Size(242, 22)
        フォルダの表示更新ToolStripMenuItem.Text = "フォルダの表示更新"
        ' 
        ' mnuThumbnail
        ' 
        mnuThumbnail.DropDownItems.AddRange(New ToolStripItem() {全選択ToolStripMenuItem, 全解除ToolStripMenuItem, GPS情報検索ToolStripMenuItem, ToolStripMenuItem12, 拡大ToolStripMenuItem, 縮小ToolStripMenuItem, ToolStripMenuItem14, クリップボードにコピーToolStripMenuItem, 名前の変更ToolStripMenuItem1, ToolStripMenuItem15, サムネイル画像ToolStripMenuItem, ToolStripSeparator13, サムネイル欄表示更新ToolStripMenuItem})
        mnuThumbnail.Name = "mnuThumbnail"
        mnuThumbnail.Size = New Size(66, 20)
        mnuThumbnail.Text = "サムネイル"
        ' 
        ' 全選択ToolStripMenuItem
        ' 
        全選択ToolStripMenuItem.Image = CType(resources.GetObject("全選択ToolStripMenuItem.Image"), Image)
        全選択ToolStripMenuItem.Name = "全選択ToolStripMenuItem"
        全選択ToolStripMenuItem.Size = New Size(181, 22)
        全選択ToolStripMenuItem.Text = "全選択"
        ' 
        ' 全解除ToolStripMenuItem
        ' 
        全解除ToolStripMenuItem.Image = CType(resources.GetObject("全解除ToolStripMenuItem.Image"), Image)
        全解除ToolStripMenuItem.Name = "全解除ToolStripMenuItem"
        全解除ToolStripMenuItem.Size = New Size(181, 22)
        全解除ToolStripMenuItem.Text = "全解除"
        ' 
        ' GPS情報検索ToolStripMenuItem
        ' 
        GPS情報検索ToolStripMenuItem.Image = CType(resources.GetObject("GPS情報検索ToolStripMenuItem.Image"), Image)
        GPS情報検索ToolStripMenuItem.Name = "GPS情報検索ToolStripMenuItem"
        GPS情報検索ToolStripMenuItem.Size = New Size(181, 22)
        GPS情報検索ToolStripMenuItem.Text = "GPS情報検索"
        ' 
        ' ToolStripMenuItem12
        ' 
        ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        ToolStripMenuItem12.Size = New Size(178, 6)
        ' 
        ' 拡大ToolStripMenuItem
        ' 
        拡大ToolStripMenuItem.Image = CType(resources.GetObject("拡大ToolStripMenuItem.Image"), Image)
        拡大ToolStripMenuItem.Name = "拡大ToolStripMenuItem"
        拡大ToolStripMenuItem.Size = New Size(181, 22)
        拡大ToolStripMenuItem.Text = "拡大"
        ' 
        ' 縮小ToolStripMenuItem
        ' 
        縮小ToolStripMenuItem.Image = CType(resources.GetObject("縮小ToolStripMenuItem.Image"), Image)
        縮小ToolStripMenuItem.Name = "縮小ToolStripMenuItem"
        縮小ToolStripMenuItem.Size = New Size(181, 22)
        縮小ToolStripMenuItem.Text = "縮小"
        ' 
        ' ToolStripMenuItem14
        ' 
        ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        ToolStripMenuItem14.Size = New Size(178, 6)
        ' 
        ' クリップボードにコピーToolStripMenuItem
        ' 
        クリップボードにコピーToolStripMenuItem.Image = CType(resources.GetObject("クリップボードにコピーToolStripMenuItem.Image"), Image)
        クリップボードにコピーToolStripMenuItem.Name = "クリップボードにコピーToolStripMenuItem"
        クリップボードにコピーToolStripMenuItem.Size = New Size(181, 22)
        クリップボードにコピーToolStripMenuItem.Text = "クリップボードにコピー"
        ' 
        ' 名前の変更ToolStripMenuItem1
        ' 
        名前の変更ToolStripMenuItem1.Name = "名前の変更ToolStripMenuItem1"
        名前の変更ToolStripMenuItem1.Size = New Size(181, 22)
        名前の変更ToolStripMenuItem1.Text = "名前の変更"
        ' 
        ' ToolStripMenuItem15
        ' 
        ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        ToolStripMenuItem15.Size = New Size(178, 6)
        ' 
        ' サムネイル画像ToolStripMenuItem
        ' 
        サムネイル画像ToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Exifサムネイルを使用するToolStripMenuItem, Exifサムネイルを使用しないToolStripMenuItem})
        サムネイル画像ToolStripMenuItem.Name = "サムネイル画像ToolStripMenuItem"
        サムネイル画像ToolStripMenuItem.Size = New Size(181, 22)
        サムネイル画像ToolStripMenuItem.Text = "サムネイル画像"
        ' 
        ' Exifサムネイルを使用するToolStripMenuItem
        ' 
        Exifサムネイルを使用するToolStripMenuItem.Name = "Exifサムネイルを使用するToolStripMenuItem"
        Exifサムネイルを使用するToolStripMenuItem.Size = New Size(201, 22)
        Exifサムネイルを使用するToolStripMenuItem.Text = "Exifサムネイルを使用する"
        ' 
        ' Exifサムネイルを使用しないToolStripMenuItem
        ' 
        Exifサムネイルを使用しないToolStripMenuItem.Name = "Exifサムネイルを使用しないToolStripMenuItem"
        Exifサムネイルを使用しないToolStripMenuItem.Size = New Size(201, 22)
        Exifサムネイルを使用しないToolStripMenuItem.Text = "Exifサムネイルを使用しない"
        ' 
        ' ToolStripSeparator13
        ' 
        ToolStripSeparator13.Name = "ToolStripSeparator13"
        ToolStripSeparator13.Size = New Size(178, 6)
        ' 
        ' サムネイル欄表示更新ToolStripMenuItem
        ' 
        サムネイル欄表示更新ToolStripMenuItem.Image = CType(resources.GetObject("サムネイル欄表示更新ToolStripMenuItem.Image"), Image)
        サムネイル欄表示更新ToolStripMenuItem.Name = "サムネイル欄表示更新ToolStripMenuItem"
        サムネイル欄表示更新ToolStripMenuItem.Size = New Size(181, 22)
        サムネイル欄表示更新ToolStripMenuItem.Text = "サムネイル欄表示更新"
        ' 
        ' ToolStripMenuItem16
        ' 
        ToolStripMenuItem16.DropDownItems.AddRange(New ToolStripItem() {GoogleEarth表示ToolStripMenuItem, GoogleMap表示ToolStripMenuItem, DensiMapToolStripMenuItem17, 撮影位置図の作成ToolStripMenuItem1, GPXデータの表示ToolStripMenuItem})
        ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        ToolStripMenuItem16.Size = New Size(46, 20)
        ToolStripMenuItem16.Text = "ツール"
        ' 
        ' GoogleEarth表示ToolStripMenuItem
        ' 
        GoogleEarth表示ToolStripMenuItem.Image = CType(resources.GetObject("GoogleEarth表示ToolStripMenuItem.Image"), Image)
        GoogleEarth表示ToolStripMenuItem.Name = "GoogleEarth表示ToolStripMenuItem"
        GoogleEarth表示ToolStripMenuItem.Size = New Size(168, 22)
        GoogleEarth表示ToolStripMenuItem.Text = "Google Earth表示"
        ' 
        ' GoogleMap表示ToolStripMenuItem
        ' 
        GoogleMap表示ToolStripMenuItem.Image = CType(resources.GetObject("GoogleMap表示ToolStripMenuItem.Image"), Image)
        GoogleMap表示ToolStripMenuItem.Name = "GoogleMap表示ToolStripMenuItem"
        GoogleMap表示ToolStripMenuItem.Size = New Size(168, 22)
        GoogleMap表示ToolStripMenuItem.Text = "Google Map表示"
        ' 
        ' DensiMapToolStripMenuItem17
        ' 
        DensiMapToolStripMenuItem17.Image = CType(resources.GetObject("DensiMapToolStripMenuItem17.Image"), Image)
        DensiMapToolStripMenuItem17.Name = "DensiMapToolStripMenuItem17"
        DensiMapToolStripMenuItem17.Size = New Size(168, 22)
        DensiMapToolStripMenuItem17.Text = "地理院地図表示"
        ' 
        ' 撮影位置図の作成ToolStripMenuItem1
        ' 
        撮影位置図の作成ToolStripMenuItem1.Image = CType(resources.GetObject("撮影位置図の作成ToolStripMenuItem1.Image"), Image)
        撮影位置図の作成ToolStripMenuItem1.Name = "撮影位置図の作成ToolStripMenuItem1"
        撮影位置図の作成ToolStripMenuItem1.Size = New Size(168, 22)
        撮影位置図の作成ToolStripMenuItem1.Text = "撮影位置図の作成"
        ' 
        ' GPXデータの表示ToolStripMenuItem
        ' 
        GPXデータの表示ToolStripMenuItem.Image = CType(resources.GetObject("GPXデータの表示ToolStripMenuItem.Image"), Image)
        GPXデータの表示ToolStripMenuItem.Name = "GPXデータの表示ToolStripMenuItem"
        GPXデータの表示ToolStripMenuItem.Size = New Size(168, 22)
        GPXデータの表示ToolStripMenuItem.Text = "GPXデータの表示"
        ' 
        ' mnuOption
        ' 
        mnuOption.DropDownItems.AddRange(New ToolStripItem() {キャッシュファイルの表示設定ToolStripMenuItem, mnuDegUnit, ToolStripMenuItem3, ToolStripMenuItem18, mnuSettingFileDelete})
        mnuOption.Name = "mnuOption"
        mnuOption.Size = New Size(62, 20)
        mnuOption.Text = "オプション"
        ' 
        ' キャッシュファイルの表示設定ToolStripMenuItem
        ' 
        キャッシュファイルの表示設定ToolStripMenuItem.Name = "キャッシュファイルの表示設定ToolStripMenuItem"
        キャッシュファイルの表示設定ToolStripMenuItem.Size = New Size(242, 22)
        キャッシュファイルの表示設定ToolStripMenuItem.Text = "サムネイル一時ファイルの表示/設定"
        ' 
        ' mnuDegUnit
        ' 
        mnuDegUnit.DropDownItems.AddRange(New ToolStripItem() {mnuDMS, mnuD})
        mnuDegUnit.Name = "mnuDegUnit"
        mnuDegUnit.Size = New Size(242, 22)
        mnuDegUnit.Text = "経度緯度の単位"
        ' 
        ' mnuDMS
        ' 
        mnuDMS.Name = "mnuDMS"
        mnuDMS.Size = New Size(110, 22)
        mnuDMS.Text = "度分秒"
        ' 
        ' mnuD
        ' 
        mnuD.Name = "mnuD"
        mnuD.Size = New Size(110, 22)
        mnuD.Text = "度"
        ' 
        ' ToolStripMenuItem3
        ' 
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(242, 22)
        ToolStripMenuItem3.Text = "APIキーの設定"
        ' 
        ' ToolStripMenuItem18
        ' 
        ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        ToolStripMenuItem18.Size = New Size(239, 6)
        ' 
        ' mnuSettingFileDelete
        ' 
        mnuSettingFileDelete.Name = "mnuSettingFileDelete"
        mnuSettingFileDelete.Size = New Size(242, 22)
        mnuSettingFileDelete.Text = "Sky-eye設定ファイルの初期化"
        ' 
        ' ヘルプToolStripMenuItem
        ' 
        ヘルプToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ヘルプToolStripMenuItem2, バージョン情報ToolStripMenuItem, ホームページに移動ToolStripMenuItem})
        ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        ヘルプToolStripMenuItem.Size = New Size(48, 20)
        ヘルプToolStripMenuItem.Text = "ヘルプ"
        ' 
        ' ヘルプToolStripMenuItem2
        ' 
        ヘルプToolStripMenuItem2.Image = CType(resources.GetObject("ヘルプToolStripMenuItem2.Image"), Image)
        ヘルプToolStripMenuItem2.Name = "ヘルプToolStripMenuItem2"
        ヘルプToolStripMenuItem2.Size = New Size(162, 22)
        ヘルプToolStripMenuItem2.Text = "ヘルプ"
        ' 
        ' バージョン情報ToolStripMenuItem
        ' 
        バージョン情報ToolStripMenuItem.Image = CType(resources.GetObject("バージョン情報ToolStripMenuItem.Image"), Image)
        バージョン情報ToolStripMenuItem.Name = "バージョン情報ToolStripMenuItem"
        バージョン情報ToolStripMenuItem.Size = New Size(162, 22)
        バージョン情報ToolStripMenuItem.Text = "バージョン情報"
        ' 
        ' ホームページに移動ToolStripMenuItem
        ' 
        ホームページに移動ToolStripMenuItem.Image = CType(resources.GetObject("ホームページに移動ToolStripMenuItem.Image"), Image)
        ホームページに移動ToolStripMenuItem.Name = "ホームページに移動ToolStripMenuItem"
        ホームページに移動ToolStripMenuItem.Size = New Size(162, 22)
        ホームページに移動ToolStripMenuItem.Text = "ホームページに移動"
        ' 
        ' ToolStrip2
        ' 
        ToolStrip2.BackColor = SystemColors.Control
        ToolStrip2.Items.AddRange(New ToolStripItem() {ToolStripLabel1, ComboBox})
        ToolStrip2.Location = New Point(0, 24)
        ToolStrip2.Name = "ToolStrip2"
        ToolStrip2.Padding = New Padding(0, 0, 2, 0)
        ToolStrip2.RenderMode = ToolStripRenderMode.System
        ToolStrip2.Size = New Size(1264, 25)
        ToolStrip2.TabIndex = 1
        ToolStrip2.Text = "ToolStrip1"
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.AutoSize = False
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(50, 22)
        ToolStripLabel1.Text = "アドレス"
        ' 
        ' ComboBox
        ' 
        ComboBox.AutoSize = False
        ComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox.Name = "ComboBox"
        ComboBox.Size = New Size(800, 23)
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.BackColor = SystemColors.Control
        ToolStrip1.Items.AddRange(New ToolStripItem() {終了ToolStripButton1, サムネイル印刷ToolStripButton1, ToolStripSeparator10, FavoriteFolderOnOff, ToolStripSeparator11, フォルダツリー表示更新ToolStripButton1, ToolStripSeparator14, CheckShowPicNum, SpaceToolStrip, 戻るToolStripButton1, 進むToolStripButton1, 一つ上の階層へToolStripButton1, ToolStripSeparator2, 拡大ToolStripButton1, 縮小ToolStripButton1, ToolStripSeparator3, サムネイル全選択ToolStripButton1, サムネイル全解除ToolStripButton1, ToolStripSeparator5, btnRefresh, ToolStripSeparator6, GPS情報検索ToolStripButton1, ToolStripSeparator1, GoogleEarthToolStripButton1, ToolStripSeparator7, GoogleMapToolStripButton1, ToolStripSeparator15, DensiMapToolStripButton1, ToolStripSeparator8, 撮影位置図の作成ToolStripButton, ToolStripSeparator9, GPXデータの表示ToolStripButton1, ToolStripSeparator12, ProgressBar1, ToolStripLabel2, btnBreak, ToolStripSeparator16})
        ToolStrip1.Location = New Point(0, 49)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(0, 0, 2, 0)
        ToolStrip1.RenderMode = ToolStripRenderMode.System
        ToolStrip1.Size = New Size(1264, 25)
        ToolStrip1.TabIndex = 13
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' 終了ToolStripButton1
        ' 
        終了ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        終了ToolStripButton1.Image = CType(resources.GetObject("終了ToolStripButton1.Image"), Image)
        終了ToolStripButton1.ImageTransparentColor = SystemColors.Control
        終了ToolStripButton1.Name = "終了ToolStripButton1"
        終了ToolStripButton1.Size = New Size(23, 22)
        終了ToolStripButton1.Text = "終了"
        ' 
        ' サムネイル印刷ToolStripButton1
        ' 
        サムネイル印刷ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        サムネイル印刷ToolStripButton1.Image = CType(resources.GetObject("サムネイル印刷ToolStripButton1.Image"), Image)
        サムネイル印刷ToolStripButton1.ImageTransparentColor = Color.Magenta
        サムネイル印刷ToolStripButton1.Name = "サムネイル印刷ToolStripButton1"
        サムネイル印刷ToolStripButton1.Size = New Size(23, 22)
        サムネイル印刷ToolStripButton1.Text = "印刷(選択画像)"
        ' 
        ' ToolStripSeparator10
        ' 
        ToolStripSeparator10.Name = "ToolStripSeparator10"
        ToolStripSeparator10.Size = New Size(6, 25)
        ' 
        ' FavoriteFolderOnOff
        ' 
        FavoriteFolderOnOff.DisplayStyle = ToolStripItemDisplayStyle.Image
        FavoriteFolderOnOff.Image = CType(resources.GetObject("FavoriteFolderOnOff.Image"), Image)
        FavoriteFolderOnOff.ImageTransparentColor = Color.Magenta
        FavoriteFolderOnOff.Name = "FavoriteFolderOnOff"
        FavoriteFolderOnOff.Size = New Size(23, 22)
        FavoriteFolderOnOff.Text = "お気に入りフォルダの表示・非表示"
        ' 
        ' ToolStripSeparator11
        ' 
        ToolStripSeparator11.Name = "ToolStripSeparator11"
        ToolStripSeparator11.Size = New Size(6, 25)
        ' 
        ' フォルダツリー表示更新ToolStripButton1
        ' 
        フォルダツリー表示更新ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        フォルダツリー表示更新ToolStripButton1.Image = CType(resources.GetObject("フォルダツリー表示更新ToolStripButton1.Image"), Image)
        フォルダツリー表示更新ToolStripButton1.ImageTransparentColor = Color.Magenta
        フォルダツリー表示更新ToolStripButton1.Name = "フォルダツリー表示更新ToolStripButton1"
        フォルダツリー表示更新ToolStripButton1.Size = New Size(23, 22)
        フォルダツリー表示更新ToolStripButton1.Text = "フォルダツリー表示更新"
        ' 
        ' ToolStripSeparator14
        ' 
        ToolStripSeparator14.Name = "ToolStripSeparator14"
        ToolStripSeparator14.Size = New Size(6, 25)
        ' 
        ' CheckShowPicNum
        ' 
        CheckShowPicNum.DisplayStyle = ToolStripItemDisplayStyle.Image
        CheckShowPicNum.Image = CType(resources.GetObject("CheckShowPicNum.Image"), Image)
        CheckShowPicNum.ImageTransparentColor = Color.Magenta
        CheckShowPicNum.Name = "CheckShowPicNum"
        CheckShowPicNum.Size = New Size(23, 22)
        CheckShowPicNum.Text = "写真枚数表示"
        ' 
        ' SpaceToolStrip
        ' 
        SpaceToolStrip.AutoSize = False
        SpaceToolStrip.Name = "SpaceToolStrip"
        SpaceToolStrip.Size = New Size(16, 22)
        SpaceToolStrip.Text = "   "
        ' 
        ' 戻るToolStripButton1
        ' 
        戻るToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        戻るToolStripButton1.Image = CType(resources.GetObject("戻るToolStripButton1.Image"), Image)
        戻るToolStripButton1.ImageTransparentColor = SystemColors.Control
        戻るToolStripButton1.Name = "戻るToolStripButton1"
        戻るToolStripButton1.Size = New Size(23, 22)
        戻るToolStripButton1.Text = "戻る"
        ' 
        ' 進むToolStripButton1
        ' 
        進むToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        進むToolStripButton1.Image = CType(resources.GetObject("進むToolStripButton1.Image"), Image)
        進むToolStripButton1.ImageTransparentColor = SystemColors.Control
        進むToolStripButton1.Name = "進むToolStripButton1"
        進むToolStripButton1.Size = New Size(23, 22)
        進むToolStripButton1.Text = "進む"
        ' 
        ' 一つ上の階層へToolStripButton1
        ' 
        一つ上の階層へToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        一つ上の階層へToolStripButton1.Image = CType(resources.GetObject("一つ上の階層へToolStripButton1.Image"), Image)
        一つ上の階層へToolStripButton1.ImageTransparentColor = Color.Magenta
        一つ上の階層へToolStripButton1.Name = "一つ上の階層へToolStripButton1"
        一つ上の階層へToolStripButton1.Size = New Size(23, 22)
        一つ上の階層へToolStripButton1.Text = "一つ上の階層へ"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 25)
        ' 
        ' 拡大ToolStripButton1
        ' 
        拡大ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        拡大ToolStripButton1.Image = CType(resources.GetObject("拡大ToolStripButton1.Image"), Image)
        拡大ToolStripButton1.ImageTransparentColor = SystemColors.Control
        拡大ToolStripButton1.Name = "拡大ToolStripButton1"
        拡大ToolStripButton1.Size = New Size(23, 22)
        拡大ToolStripButton1.Text = "拡大"
        ' 
        ' 縮小ToolStripButton1
        ' 
        縮小ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image
        縮小ToolStripButton1.Image = CType(resources.GetObject("縮小ToolStripButton1.Image"), Image)
        縮小ToolStripButton1.ImageTransparentColor = SystemColors.Control
        縮小ToolStripButton1.Name = "縮小ToolStripButton1"
        縮小ToolStripButton1.Size = New Size(23, 22)
        縮小ToolStripButton1.Text = "縮小"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 25)
        ' 
        ' サムネイル全選択ToolStripButton1
        ' 
        サムネイル全選択ToolStripButton1.Image = CType(resources.GetObject("サムネイル全選択ToolStripButton1.Image"), Image)
        サムネイル全選択ToolStripButton1.ImageTransparentColor = Color.Magenta
        サムネイル全選択ToolStripButton1.Name = "サムネイル全選択ToolStripButton1"
        サムネイル全選択ToolStripButton1.Size = New Size(63, 22)
        サムネイル全選択ToolStripButton1.Text = "全選択"
        ' 
        ' サムネイル全解除ToolStripButton1
        ' 
        サムネイル全解除ToolStripButton1.Image = CType(resources.GetObject("サムネイル全解除ToolStripButton1.Image"), Image)
        サムネイル全解除ToolStripButton1.ImageTransparentColor = Color.Magenta
        サムネイル全解除ToolStripButton1.Name = "サムネイル全解除ToolStripButton1"
        サムネイル全解除ToolStripButton1.Size = New Size(63, 22)
        サムネイル全解除ToolStripButton1.Text = "全解除"
        ' 
        ' ToolStripSeparator5
        ' 
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(6, 25)
        ' 
        ' btnRefresh
        ' 
        btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), Image)
        btnRefresh.ImageTransparentColor = Color.Magenta
        btnRefresh.Name = "btnRefresh"
        btnRefresh.Size = New Size(75, 22)
        btnRefresh.Text = "表示更新"
        ' 
        ' ToolStripSeparator6
        ' 
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(6, 25)
        ' 
        ' GPS情報検索ToolStripButton1
        ' 
        GPS情報検索ToolStripButton1.Image = CType(resources.GetObject("GPS情報検索ToolStripButton1.Image"), Image)
        GPS情報検索ToolStripButton1.ImageTransparentColor = Color.Magenta
        GPS情報検索ToolStripButton1.Name = "GPS情報検索ToolStripButton1"
        GPS情報検索ToolStripButton1.Size = New Size(96, 22)
        GPS情報検索ToolStripButton1.Text = "GPS情報検索"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 25)
        ' 
        ' GoogleEarthToolStripButton1
        ' 
        GoogleEarthToolStripButton1.Image = CType(resources.GetObject("GoogleEarthToolStripButton1.Image"), Image)
        GoogleEarthToolStripButton1.ImageTransparentColor = Color.Magenta
        GoogleEarthToolStripButton1.Name = "GoogleEarthToolStripButton1"
        GoogleEarthToolStripButton1.Size = New Size(119, 22)
        GoogleEarthToolStripButton1.Text = "Google Earth表示"
        GoogleEarthToolStripButton1.ToolTipText = "Google Earth"
        ' 
        ' ToolStripSeparator7
        ' 
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(6, 25)
        ' 
        ' GoogleMapToolStripButton1
        ' 
        GoogleMapToolStripButton1.Image = CType(resources.GetObject("GoogleMapToolStripButton1.Image"), Image)
        GoogleMapToolStripButton1.ImageTransparentColor = Color.Magenta
        GoogleMapToolStripButton1.Name = "GoogleMapToolStripButton1"
        GoogleMapToolStripButton1.Size = New Size(116, 22)
        GoogleMapToolStripButton1.Text = "Google Map表示"
        ' 
        ' ToolStripSeparator15
        ' 
        ToolStripSeparator15.Name = "ToolStripSeparator15"
        ToolStripSeparator15.Size = New Size(6, 25)
        ' 
        ' DensiMapToolStripButton1
        ' 
        DensiMapToolStripButton1.Image = CType(resources.GetObject("DensiMapToolStripButton1.Image"), Image)
        DensiMapToolStripButton1.ImageTransparentColor = Color.Magenta
        DensiMapToolStripButton1.Name = "DensiMapToolStripButton1"
        DensiMapToolStripButton1.Size = New Size(111, 22)
        DensiMapToolStripButton1.Text = "地理院地図表示"
        ' 
        ' ToolStripSeparator8
        ' 
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New Size(6, 25)
        ' 
        ' 撮影位置図の作成ToolStripButton
        ' 
        撮影位置図の作成ToolStripButton.Image = CType(resources.GetObject("撮影位置図の作成ToolStripButton.Image"), Image)
        撮影位置図の作成ToolStripButton.ImageTransparentColor = Color.Magenta
        撮影位置図の作成ToolStripButton.Name = "撮影位置図の作成ToolStripButton"
        撮影位置図の作成ToolStripButton.Size = New Size(121, 22)
        撮影位置図の作成ToolStripButton.Text = "撮影位置図の作成"
        ' 
        ' ToolStripSeparator9
        ' 
        ToolStripSeparator9.Name = "ToolStripSeparator9"
        ToolStripSeparator9.Size = New Size(6, 25)
        ' 
        ' GPXデータの表示ToolStripButton1
        ' 
        GPXデータの表示ToolStripButton1.Image = CType(resources.GetObject("GPXデータの表示ToolStripButton1.Image"), Image)
        GPXデータの表示ToolStripButton1.ImageAlign = ContentAlignment.MiddleLeft
        GPXデータの表示ToolStripButton1.ImageTransparentColor = Color.Magenta
        GPXデータの表示ToolStripButton1.Name = "GPXデータの表示ToolStripButton1"
        GPXデータの表示ToolStripButton1.Size = New Size(109, 22)
        GPXデータの表示ToolStripButton1.Text = "GPXデータの表示"
        ' 
        ' ToolStripSeparator12
        ' 
        ToolStripSeparator12.Name = "ToolStripSeparator12"
        ToolStripSeparator12.Size = New Size(6, 25)
        ' 
        ' ProgressBar1
        ' 
        ProgressBar1.AutoSize = False
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New Size(200, 18)
        ProgressBar1.Visible = False
        ' 
        ' ToolStripLabel2
        ' 
        ToolStripLabel2.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripLabel2.Name = "ToolStripLabel2"
        ToolStripLabel2.Size = New Size(MaxStep, 22)
        ToolStripLabel2.Text = " "
        ' 
        ' btnBreak
        ' 
        btnBreak.AutoSize = False
        btnBreak.DisplayStyle = ToolStripItemDisplayStyle.Text
        btnBreak.ForeColor = Color.Red
        btnBreak.Image = CType(resources.GetObject("btnBreak.Image"), Image)
        btnBreak.ImageTransparentColor = Color.Magenta
        btnBreak.Name = "btnBreak"
        btnBreak.Size = New Size(80, 19)
        btnBreak.Text = "読込中止!"
        ' 
        ' ToolStripSeparator16
        ' 
        ToolStripSeparator16.Name = "ToolStripSeparator16"
        ToolStripSeparator16.Size = New Size(6, 6)
        ' 
        ' Split1
        ' 
        Split1.BorderStyle = BorderStyle.Fixed3D
        Split1.FixedPanel = FixedPanel.Panel1
        Split1.Location = New Point(0, 77)
        Split1.Name = "Split1"
        ' 
        ' Split1.Panel1
        ' 
        Split1.Panel1.Controls.Add(Split4)
        ' 
        ' Split1.Panel2
        ' 
        Split1.Panel2.Controls.Add(Split2)
        Split1.Size = New Size(923, 594)
        Split1.SplitterDistance = 225
        Split1.TabIndex = 14
        Split1.Visible = False
        ' 
        ' Split4
        ' 
        Split4.BorderStyle = BorderStyle.Fixed3D
        Split4.Dock = DockStyle.Fill
        Split4.Location = New Point(0, 0)
        Split4.Name = "Split4"
        Split4.Orientation = Orientation.Horizontal
        ' 
        ' Split4.Panel1
        ' 
        Split4.Panel1.Controls.Add(PanelMessage3)
        Split4.Panel1.Controls.Add(ListFavorite)
        ' 
        ' Split4.Panel2
        ' 
        Split4.Panel2.BackColor = Color.White
        Split4.Panel2.Controls.Add(Tv1)
        Split4.Size = New Size(225, 594)
        Split4.SplitterDistance = 116
        Split4.TabIndex = 1
        ' 
        ' PanelMessage3
        ' 
        PanelMessage3.BackColor = Color.White
        PanelMessage3.Controls.Add(lblMessage3)
        PanelMessage3.Location = New Point(18, 38)
        PanelMessage3.Name = "PanelMessage3"
        PanelMessage3.Size = New Size(185, 70)
        PanelMessage3.TabIndex = 9
        PanelMessage3.Visible = False
        ' 
        ' lblMessage3
        ' 
        lblMessage3.ForeColor = Color.Gray
        lblMessage3.Location = New Point(0, 0)
        lblMessage3.Name = "lblMessage3"
        lblMessage3.Size = New Size(185, 70)
        lblMessage3.TabIndex = 1
        lblMessage3.Text = "お気に入りフォルダへの登録はありません。（登録はフォルダ上で右クリック）"
        lblMessage3.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ListFavorite
        ' 
        ListFavorite.Dock = DockStyle.Fill
        ListFavorite.HideSelection = False
        ListFavorite.Location = New Point(0, 0)
        ListFavorite.MultiSelect = False
        ListFavorite.Name = "ListFavorite"
        ListFavorite.Size = New Size(221, 112)
        ListFavorite.TabIndex = 8
        ListFavorite.UseCompatibleStateImageBehavior = False
        ListFavorite.View = View.Details
        ' 
        ' Tv1
        ' 
        Tv1.AllowDrop = True
        Tv1.BackColor = Color.White
        Tv1.Dock = DockStyle.Fill
        Tv1.HideSelection = False
        Tv1.Location = New Point(0, 0)
        Tv1.Name = "Tv1"
        Tv1.PropShowRootLines = False
        Tv1.ShowPicNum = True
        Tv1.ShowRootLines = False
        Tv1.Size = New Size(221, 470)
        Tv1.TabIndex = 0
        Tv1.TVSelectedCancel = False
        ' 
        ' Split2
        ' 
        Split2.BorderStyle = BorderStyle.Fixed3D
        Split2.Dock = DockStyle.Fill
        Split2.FixedPanel = FixedPanel.Panel2
        Split2.Location = New Point(0, 0)
        Split2.Name = "Split2"
        ' 
        ' Split2.Panel1
        ' 
        Split2.Panel1.Controls.Add(lblWaiting)
        Split2.Panel1.Controls.Add(lblConnecting)
        Split2.Panel1.Controls.Add(VScroll1)
        Split2.Panel1.Controls.Add(ListView2)
        Split2.Panel1.Controls.Add(PicPanel)
        ' 
        ' Split2.Panel2
        ' 
        Split2.Panel2.Controls.Add(ListView1)
        Split2.Panel2.Controls.Add(btnWindowSize)
        Split2.Panel2.Controls.Add(btnExifCopy)
        Split2.Panel2MinSize = 32
        Split2.Size = New Size(694, 594)
        Split2.SplitterDistance = 441
        Split2.TabIndex = MaxStep
        ' 
        ' lblWaiting
        ' 
        lblWaiting.BackColor = Color.FromArgb(CByte(192), CByte(192), CByte(255))
        lblWaiting.Font = New Font("MS UI Gothic", 11F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        lblWaiting.Location = New Point(127, 255)
        lblWaiting.Name = "lblWaiting"
        lblWaiting.Size = New Size(180, 32)
        lblWaiting.TabIndex = FavoriteHeaderHeight
        lblWaiting.Text = "しばらくお待ちください・・・"
        lblWaiting.TextAlign = ContentAlignment.MiddleCenter
        lblWaiting.Visible = False
        ' 
        ' lblConnecting
        ' 
        lblConnecting.BackColor = Color.FromArgb(CByte(192), CByte(192), CByte(255))
        lblConnecting.Font = New Font("MS UI Gothic", 11F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        lblConnecting.Location = New Point(129, 304)
        lblConnecting.Name = "lblConnecting"
        lblConnecting.Size = New Size(180, 32)
        lblConnecting.TabIndex = 16
        lblConnecting.Text = "ネットワーク接続中・・・"
        lblConnecting.TextAlign = ContentAlignment.MiddleCenter
        lblConnecting.Visible = False
        ' 
        ' VScroll1
        ' 
        VScroll1.Location = New Point(460, 0)
        VScroll1.Name = "VScroll1"
        VScroll1.Size = New Size(19, 514)
        VScroll1.TabIndex = 14
        VScroll1.Visible = False
        ' 
        ' ListView2
        ' 
        ListView2.HideSelection = False
        ListView2.Location = New Point(156, 164)
        ListView2.Name = "ListView2"
        ListView2.Size = New Size(261, 212)
        ListView2.TabIndex = 13
        ListView2.UseCompatibleStateImageBehavior = False
        ListView2.View = View.Details
        ListView2.Visible = False
        ' 
        ' PicPanel
        ' 
        PicPanel.BackColor = Color.White
        PicPanel.Dock = DockStyle.Fill
        PicPanel.Location = New Point(0, 0)
        PicPanel.Name = "PicPanel"
        PicPanel.Size = New Size(437, 590)
        PicPanel.TabIndex = 12
        PicPanel.TabStop = False
        ' 
        ' ListView1
        ' 
        ListView1.Anchor = AnchorStyles.None
        ListView1.ContextMenuStrip = mnuPopUp
        ListView1.Font = New Font("MS UI Gothic", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        ListView1.FullRowSelect = True
        ListView1.GridLines = True
        ListView1.HideSelection = False
        ListView1.Location = New Point(12, 38)
        ListView1.Name = "ListView1"
        ListView1.Size = New Size(200, 548)
        ListView1.TabIndex = 0
        ListView1.UseCompatibleStateImageBehavior = False
        ListView1.View = View.Details
        ' 
        ' mnuPopUp
        ' 
        mnuPopUp.Items.AddRange(New ToolStripItem() {コピーToolStripMenuItem})
        mnuPopUp.Name = "mnuPopUp"
        mnuPopUp.RenderMode = ToolStripRenderMode.System
        mnuPopUp.Size = New Size(100, 26)
        ' 
        ' コピーToolStripMenuItem
        ' 
        コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        コピーToolStripMenuItem.Size = New Size(99, 22)
        コピーToolStripMenuItem.Text = "コピー"
        ' 
        ' btnWindowSize
        ' 
        btnWindowSize.BackColor = Color.White
        btnWindowSize.Image = CType(resources.GetObject("btnWindowSize.Image"), Image)
        btnWindowSize.Location = New Point(170, 7)
        btnWindowSize.Name = "btnWindowSize"
        btnWindowSize.Size = New Size(26, 26)
        btnWindowSize.TabIndex = 2
        btnWindowSize.UseVisualStyleBackColor = False
        ' 
        ' btnExifCopy
        ' 
        btnExifCopy.BackColor = Color.White
        btnExifCopy.Location = New Point(3, 7)
        btnExifCopy.Name = "btnExifCopy"
        btnExifCopy.Size = New Size(92, 26)
        btnExifCopy.TabIndex = 1
        btnExifCopy.Text = "Exif情報コピー"
        btnExifCopy.UseVisualStyleBackColor = False
        ' 
        ' mnuThumbnailPopUp
        ' 
        mnuThumbnailPopUp.Items.AddRange(New ToolStripItem() {ファイル名ToolStripMenuItem, ToolStripSeparator4, 画像表示ToolStripMenuItem1, ToolStripMenuItem5, mnuRefresh, mnuPerfectRefresh, ToolStripMenuItem6, mnuFileFolderCut, mnuFileFolderCopy, mnuFileFolderPaste, ToolStripMenuItem4, 名前の変更ToolStripMenuItem, Exif撮影情報表示ToolStripMenuItem, 削除ToolStripMenuItem, ToolStripMenuItem2, 印刷ToolStripMenuItem4, 撮影位置を表示ToolStripMenuItem})
        mnuThumbnailPopUp.Name = "mnuThumbnailPopUp"
        mnuThumbnailPopUp.RenderMode = ToolStripRenderMode.System
        mnuThumbnailPopUp.Size = New Size(166, 298)
        ' 
        ' ファイル名ToolStripMenuItem
        ' 
        ファイル名ToolStripMenuItem.Name = "ファイル名ToolStripMenuItem"
        ファイル名ToolStripMenuItem.Size = New Size(165, 22)
        ファイル名ToolStripMenuItem.Text = "ファイル名"
        ' 
        ' ToolStripSeparator4
        ' 
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(162, 6)
        ' 
        ' 画像表示ToolStripMenuItem1
        ' 
        画像表示ToolStripMenuItem1.Name = "画像表示ToolStripMenuItem1"
        画像表示ToolStripMenuItem1.Size = New Size(165, 22)
        画像表示ToolStripMenuItem1.Text = "画像表示"
        ' 
        ' ToolStripMenuItem5
        ' 
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(162, 6)
        ' 
        ' mnuRefresh
        ' 
        mnuRefresh.Name = "mnuRefresh"
        mnuRefresh.Size = New Size(165, 22)
        mnuRefresh.Text = "リフレッシュ"
        ' 
        ' mnuPerfectRefresh
        ' 
        mnuPerfectRefresh.Name = "mnuPerfectRefresh"
        mnuPerfectRefresh.Size = New Size(165, 22)
        mnuPerfectRefresh.Text = "完全リフレッシュ"
        ' 
        ' ToolStripMenuItem6
        ' 
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New Size(162, 6)
        ' 
        ' mnuFileFolderCut
        ' 
        mnuFileFolderCut.Image = CType(resources.GetObject("mnuFileFolderCut.Image"), Image)
        mnuFileFolderCut.Name = "mnuFileFolderCut"
        mnuFileFolderCut.Size = New Size(165, 22)
        mnuFileFolderCut.Text = "切り取り(&T)"
        ' 
        ' mnuFileFolderCopy
        ' 
        mnuFileFolderCopy.Image = CType(resources.GetObject("mnuFileFolderCopy.Image"), Image)
        mnuFileFolderCopy.Name = "mnuFileFolderCopy"
        mnuFileFolderCopy.Size = New Size(165, 22)
        mnuFileFolderCopy.Text = "コピー(&C)"
        ' 
        ' mnuFileFolderPaste
        ' 
        mnuFileFolderPaste.Image = CType(resources.GetObject("mnuFileFolderPaste.Image"), Image)
        mnuFileFolderPaste.Name = "mnuFileFolderPaste"
        mnuFileFolderPaste.Size = New Size(165, 22)
        mnuFileFolderPaste.Text = "貼り付け(&P)"
        ' 
        ' ToolStripMenuItem4
        ' 
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New Size(162, 6)
        ' 
        ' 名前の変更ToolStripMenuItem
        ' 
        名前の変更ToolStripMenuItem.Name = "名前の変更ToolStripMenuItem"
        名前の変更ToolStripMenuItem.Size = New Size(165, 22)
        名前の変更ToolStripMenuItem.Text = "名前の変更"
        ' 
        ' Exif撮影情報表示ToolStripMenuItem
        ' 
        Exif撮影情報表示ToolStripMenuItem.Name = "Exif撮影情報表示ToolStripMenuItem"
        Exif撮影情報表示ToolStripMenuItem.Size = New Size(165, 22)
        Exif撮影情報表示ToolStripMenuItem.Text = "Exif撮影情報表示"
        ' 
        ' 削除ToolStripMenuItem
        ' 
        削除ToolStripMenuItem.Name = "削除ToolStripMenuItem"
        削除ToolStripMenuItem.Size = New Size(165, 22)
        削除ToolStripMenuItem.Text = "削除"
        ' 
        ' ToolStripMenuItem2
        ' 
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(162, 6)
        ' 
        ' 印刷ToolStripMenuItem4
        ' 
        印刷ToolStripMenuItem4.Image = CType(resources.GetObject("印刷ToolStripMenuItem4.Image"), Image)
        印刷ToolStripMenuItem4.Name = "印刷ToolStripMenuItem4"
        印刷ToolStripMenuItem4.Size = New Size(165, 22)
        印刷ToolStripMenuItem4.Text = "　印刷"
        ' 
        ' 撮影位置を表示ToolStripMenuItem
        ' 
        撮影位置を表示ToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {GoogleEarthToolStripMenuItem1, GoogleMapToolStripMenuItem1})
        撮影位置を表示ToolStripMenuItem.Image = CType(resources.GetObject("撮影位置を表示ToolStripMenuItem.Image"), Image)
        撮影位置を表示ToolStripMenuItem.Name = "撮影位置を表示ToolStripMenuItem"
        撮影位置を表示ToolStripMenuItem.Size = New Size(165, 22)
        撮影位置を表示ToolStripMenuItem.Text = "撮影位置表示"
        ' 
        ' GoogleEarthToolStripMenuItem1
        ' 
        GoogleEarthToolStripMenuItem1.Image = CType(resources.GetObject("GoogleEarthToolStripMenuItem1.Image"), Image)
        GoogleEarthToolStripMenuItem1.Name = "GoogleEarthToolStripMenuItem1"
        GoogleEarthToolStripMenuItem1.Size = New Size(142, 22)
        GoogleEarthToolStripMenuItem1.Text = "Google Earth"
        ' 
        ' GoogleMapToolStripMenuItem1
        ' 
        GoogleMapToolStripMenuItem1.Image = CType(resources.GetObject("GoogleMapToolStripMenuItem1.Image"), Image)
        GoogleMapToolStripMenuItem1.Name = "GoogleMapToolStripMenuItem1"
        GoogleMapToolStripMenuItem1.Size = New Size(142, 22)
        GoogleMapToolStripMenuItem1.Text = "Google Map"
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.ImageScalingSize = New Size(32, 32)
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel1, ToolStripStatusLabel2, ToolStripStatusLabel3, ToolStripStatusLabel4, ToolStripStatusLabel5, ToolStripStatusLabel6})
        StatusStrip1.Location = New Point(0, 508)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(1264, 22)
        StatusStrip1.TabIndex = 16
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' ToolStripStatusLabel1
        ' 
        ToolStripStatusLabel1.AutoSize = False
        ToolStripStatusLabel1.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolStripStatusLabel1.BorderStyle = Border3DStyle.SunkenOuter
        ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        ToolStripStatusLabel1.Size = New Size(113, FavoriteHeaderHeight)
        ToolStripStatusLabel1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ToolStripStatusLabel2
        ' 
        ToolStripStatusLabel2.AutoSize = False
        ToolStripStatusLabel2.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolStripStatusLabel2.BorderStyle = Border3DStyle.SunkenOuter
        ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        ToolStripStatusLabel2.Size = New Size(117, FavoriteHeaderHeight)
        ToolStripStatusLabel2.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ToolStripStatusLabel3
        ' 
        ToolStripStatusLabel3.AutoSize = False
        ToolStripStatusLabel3.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolStripStatusLabel3.BorderStyle = Border3DStyle.SunkenOuter
        ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        ToolStripStatusLabel3.Size = New Size(133, FavoriteHeaderHeight)
        ToolStripStatusLabel3.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ToolStripStatusLabel4
        ' 
        ToolStripStatusLabel4.AutoSize = False
        ToolStripStatusLabel4.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolStripStatusLabel4.BorderStyle = Border3DStyle.SunkenOuter
        ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        ToolStripStatusLabel4.Size = New Size(200, FavoriteHeaderHeight)
        ToolStripStatusLabel4.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ToolStripStatusLabel5
        ' 
        ToolStripStatusLabel5.AutoSize = False
        ToolStripStatusLabel5.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolStripStatusLabel5.BorderStyle = Border3DStyle.SunkenOuter
        ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        ToolStripStatusLabel5.Size = New Size(200, FavoriteHeaderHeight)
        ToolStripStatusLabel5.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ToolStripStatusLabel6
        ' 
        ToolStripStatusLabel6.BorderSides = ToolStripStatusLabelBorderSides.All
        ToolStripStatusLabel6.BorderStyle = Border3DStyle.SunkenOuter
        ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        ToolStripStatusLabel6.Size = New Size(486, FavoriteHeaderHeight)
        ToolStripStatusLabel6.Spring = True
        ' 
        ' mnuFavoriteList
        ' 
        mnuFavoriteList.Items.AddRange(New ToolStripItem() {mnuFavoriteEdit0, ToolStripMenuItem11, mnuFavoriteEdit2, mnuFavoriteEdit3, ToolStripMenuItem13})
        mnuFavoriteList.Name = "mnuFavoriteList"
        mnuFavoriteList.RenderMode = ToolStripRenderMode.System
        mnuFavoriteList.Size = New Size(227, 98)
        ' 
        ' mnuFavoriteEdit0
        ' 
        mnuFavoriteEdit0.Name = "mnuFavoriteEdit0"
        mnuFavoriteEdit0.Size = New Size(226, 22)
        mnuFavoriteEdit0.Text = "お気に入りフォルダ欄を閉じる(&X)"
        ' 
        ' ToolStripMenuItem11
        ' 
        ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        ToolStripMenuItem11.Size = New Size(223, 6)
        ' 
        ' mnuFavoriteEdit2
        ' 
        mnuFavoriteEdit2.Name = "mnuFavoriteEdit2"
        mnuFavoriteEdit2.Size = New Size(226, 22)
        mnuFavoriteEdit2.Text = "登録名・登録フォルダの設定(&R)"
        ' 
        ' mnuFavoriteEdit3
        ' 
        mnuFavoriteEdit3.Name = "mnuFavoriteEdit3"
        mnuFavoriteEdit3.Size = New Size(226, 22)
        mnuFavoriteEdit3.Text = "表示位置の移動/登録削除(&D)"
        ' 
        ' ToolStripMenuItem13
        ' 
        ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        ToolStripMenuItem13.Size = New Size(226, 22)
        ToolStripMenuItem13.Text = " "
        ' 
        ' mnuFolderEdit
        ' 
        mnuFolderEdit.BackColor = Color.White
        mnuFolderEdit.Items.AddRange(New ToolStripItem() {mnuFolderPath, ToolStripMenuItem10, mnuRegFavorite, ToolStripMenuItem7, mnuFileFolderCut2, mnuFileFolderCopy2, mnuFileFolderPaste2, ToolStripMenuItem8, mnuFolderRename, mnuMakeNewFolder, mnuFolderDelete})
        mnuFolderEdit.Name = "mnuFolderEdit"
        mnuFolderEdit.RenderMode = ToolStripRenderMode.System
        mnuFolderEdit.Size = New Size(InitialSpliterWidth, 198)
        mnuFolderEdit.Text = "フォルダ編集"
        ' 
        ' mnuFolderPath
        ' 
        mnuFolderPath.Name = "mnuFolderPath"
        mnuFolderPath.Size = New Size(209, 22)
        mnuFolderPath.Text = "フォルダパス名"
        ' 
        ' ToolStripMenuItem10
        ' 
        ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        ToolStripMenuItem10.Size = New Size(206, 6)
        ' 
        ' mnuRegFavorite
        ' 
        mnuRegFavorite.Image = CType(resources.GetObject("mnuRegFavorite.Image"), Image)
        mnuRegFavorite.Name = "mnuRegFavorite"
        mnuRegFavorite.Size = New Size(209, 22)
        mnuRegFavorite.Text = "お気に入りフォルダに登録(&A)"
        ' 
        ' ToolStripMenuItem7
        ' 
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New Size(206, 6)
        ' 
        ' mnuFileFolderCut2
        ' 
        mnuFileFolderCut2.Image = CType(resources.GetObject("mnuFileFolderCut2.Image"), Image)
        mnuFileFolderCut2.Name = "mnuFileFolderCut2"
        mnuFileFolderCut2.Size = New Size(209, 22)
        mnuFileFolderCut2.Text = "切り取り(&T)"
        ' 
        ' mnuFileFolderCopy2
        ' 
        mnuFileFolderCopy2.Image = CType(resources.GetObject("mnuFileFolderCopy2.Image"), Image)
        mnuFileFolderCopy2.Name = "mnuFileFolderCopy2"
        mnuFileFolderCopy2.Size = New Size(209, 22)
        mnuFileFolderCopy2.Text = "コピー(&C)"
        ' 
        ' mnuFileFolderPaste2
        ' 
        mnuFileFolderPaste2.Image = CType(resources.GetObject("mnuFileFolderPaste2.Image"), Image)
        mnuFileFolderPaste2.Name = "mnuFileFolderPaste2"
        mnuFileFolderPaste2.Size = New Size(209, 22)
        mnuFileFolderPaste2.Text = "貼り付け(&P)"
        ' 
        ' ToolStripMenuItem8
        ' 
        ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        ToolStripMenuItem8.Size = New Size(206, 6)
        ' 
        ' mnuFolderRename
        ' 
        mnuFolderRename.Name = "mnuFolderRename"
        mnuFolderRename.Size = New Size(209, 22)
        mnuFolderRename.Text = "フォルダの名前変更"
        ' 
        ' mnuMakeNewFolder
        ' 
        mnuMakeNewFolder.Image = CType(resources.GetObject("mnuMakeNewFolder.Image"), Image)
        mnuMakeNewFolder.Name = "mnuMakeNewFolder"
        mnuMakeNewFolder.Size = New Size(209, 22)
        mnuMakeNewFolder.Text = "新規フォルダの作成"
        ' 
        ' mnuFolderDelete
        ' 
        mnuFolderDelete.Image = CType(resources.GetObject("mnuFolderDelete.Image"), Image)
        mnuFolderDelete.Name = "mnuFolderDelete"
        mnuFolderDelete.Size = New Size(209, 22)
        mnuFolderDelete.Text = "フォルダの削除(&D)"
        ' 
        ' mnuFolderSetting
        ' 
        mnuFolderSetting.ImageScalingSize = New Size(32, 32)
        mnuFolderSetting.Items.AddRange(New ToolStripItem() {ToolStripMenuItem1})
        mnuFolderSetting.Name = "mnuFolderSetting"
        mnuFolderSetting.RenderMode = ToolStripRenderMode.System
        mnuFolderSetting.Size = New Size(226, 42)
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), Image)
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(225, 38)
        ToolStripMenuItem1.Text = "お気に入りフォルダに登録(&A)"
        ' 
        ' mnuThumbNailPaste
        ' 
        mnuThumbNailPaste.Items.AddRange(New ToolStripItem() {mnuPaste})
        mnuThumbNailPaste.Name = "mnuThumbNailPaste"
        mnuThumbNailPaste.RenderMode = ToolStripRenderMode.System
        mnuThumbNailPaste.Size = New Size(209, 26)
        ' 
        ' mnuPaste
        ' 
        mnuPaste.Image = CType(resources.GetObject("mnuPaste.Image"), Image)
        mnuPaste.Name = "mnuPaste"
        mnuPaste.Size = New Size(208, 22)
        mnuPaste.Text = "クリップボードから貼り付け(&V)"
        ' 
        ' ImageListMapKind
        ' 
        ImageListMapKind.ImageStream = CType(resources.GetObject("ImageListMapKind.ImageStream"), ImageListStreamer)
        ImageListMapKind.TransparentColor = Color.Transparent
        ImageListMapKind.Images.SetKeyName(0, "google map.ico")
        ImageListMapKind.Images.SetKeyName(1, "標準地図.jpg")
        ImageListMapKind.Images.SetKeyName(2, "航空写真.jpg")
        ImageListMapKind.Images.SetKeyName(3, "淡色地図.jpg")
        ImageListMapKind.Images.SetKeyName(4, "色別標高図.jpg")
        ' 
        ' frmMain
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1264, 530)
        Controls.Add(StatusStrip1)
        Controls.Add(ToolStrip1)
        Controls.Add(ToolStrip2)
        Controls.Add(MenuStrip1)
        Controls.Add(Split1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        KeyPreview = True
        MainMenuStrip = MenuStrip1
        Name = "frmMain"
        Text = "Sky-eye2（画像ビューア) ver2.17"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        ToolStrip2.ResumeLayout(False)
        ToolStrip2.PerformLayout()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        Split1.Panel1.ResumeLayout(False)
        Split1.Panel2.ResumeLayout(False)
        CType(Split1, ComponentModel.ISupportInitialize).EndInit()
        Split1.ResumeLayout(False)
        Split4.Panel1.ResumeLayout(False)
        Split4.Panel2.ResumeLayout(False)
        CType(Split4, ComponentModel.ISupportInitialize).EndInit()
        Split4.ResumeLayout(False)
        PanelMessage3.ResumeLayout(False)
        Split2.Panel1.ResumeLayout(False)
        Split2.Panel2.ResumeLayout(False)
        CType(Split2, ComponentModel.ISupportInitialize).EndInit()
        Split2.ResumeLayout(False)
        CType(PicPanel, ComponentModel.ISupportInitialize).EndInit()
        mnuPopUp.ResumeLayout(False)
        mnuThumbnailPopUp.ResumeLayout(False)
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        mnuFavoriteList.ResumeLayout(False)
        mnuFolderEdit.ResumeLayout(False)
        mnuFolderSetting.ResumeLayout(False)
        mnuThumbNailPaste.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
End Class
