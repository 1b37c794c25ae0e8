<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageView
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents 閉じる As System.Windows.Forms.Button
    Public WithEvents cmdExifShowToggle As System.Windows.Forms.Button
    Public WithEvents btn縮小 As System.Windows.Forms.Button
    Public WithEvents btn拡大 As System.Windows.Forms.Button
    Public WithEvents btn全体表示 As System.Windows.Forms.Button
    Public WithEvents cmdPic2 As System.Windows.Forms.Panel
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdFirst As System.Windows.Forms.Button
    Public WithEvents cmdLast As System.Windows.Forms.Button
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents cmdForward As System.Windows.Forms.Button
    Public WithEvents cmdPic As System.Windows.Forms.Panel
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExifAllCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPicDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuForward As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBackward As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuShow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageView))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.btn縮小 = New System.Windows.Forms.Button
Me.btn拡大 = New System.Windows.Forms.Button
Me.btn全体表示 = New System.Windows.Forms.Button
Me.cmdFirst = New System.Windows.Forms.Button
Me.cmdLast = New System.Windows.Forms.Button
Me.cmdBack = New System.Windows.Forms.Button
Me.cmdForward = New System.Windows.Forms.Button
Me.btnAddGPSData = New System.Windows.Forms.Button
Me.閉じる = New System.Windows.Forms.Button
Me.cmdPic2 = New System.Windows.Forms.Panel
Me.cmdExifShowToggle = New System.Windows.Forms.Button
Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
Me.cmdPic = New System.Windows.Forms.Panel
Me.btnCopy = New System.Windows.Forms.Button
Me.MainMenu1 = New System.Windows.Forms.MenuStrip
Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
Me.mnuExifAllCopy = New System.Windows.Forms.ToolStripMenuItem
Me.mnuPicDelete = New System.Windows.Forms.ToolStripMenuItem
Me.mnuShow = New System.Windows.Forms.ToolStripMenuItem
Me.mnuForward = New System.Windows.Forms.ToolStripMenuItem
Me.mnuBackward = New System.Windows.Forms.ToolStripMenuItem
Me.撮影位置表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
Me.GoogleEarthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
Me.GoogleMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel
Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel
Me.mnuListViewPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
Me.Split = New System.Windows.Forms.SplitContainer
Me.lblHEICMessage = New System.Windows.Forms.Label
Me.PicCorner = New System.Windows.Forms.PictureBox
Me.VScroll1 = New System.Windows.Forms.VScrollBar
Me.HScroll1 = New System.Windows.Forms.HScrollBar
Me.LabelMessage = New System.Windows.Forms.Label
Me.Pict = New System.Windows.Forms.PictureBox
Me.panelExif = New System.Windows.Forms.Panel
Me.ListView1 = New System.Windows.Forms.ListView
Me.cmdExifCopy = New System.Windows.Forms.Button
Me.mnuPicEditShortCut = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.mnuCopyShortCut = New System.Windows.Forms.ToolStripMenuItem
Me.mnuPicDeleteShortCut = New System.Windows.Forms.ToolStripMenuItem
Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
Me.mnuForwardShortCut = New System.Windows.Forms.ToolStripMenuItem
Me.mnuBackwardShortCut = New System.Windows.Forms.ToolStripMenuItem
Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
Me.mnuPictureView = New System.Windows.Forms.ToolStripMenuItem
Me.mnuLeft90Rotate = New System.Windows.Forms.ToolStripMenuItem
Me.mnuRight90Rotate = New System.Windows.Forms.ToolStripMenuItem
Me.mnu180Rotate = New System.Windows.Forms.ToolStripMenuItem
Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripSeparator
Me.mnuLRInvert = New System.Windows.Forms.ToolStripMenuItem
Me.mnuUDInvert = New System.Windows.Forms.ToolStripMenuItem
Me.mnuShowMap2 = New System.Windows.Forms.ToolStripMenuItem
Me.mnuGoogle_Earth2 = New System.Windows.Forms.ToolStripMenuItem
Me.mnuGoogle_Map2 = New System.Windows.Forms.ToolStripMenuItem
Me.btnPreview = New System.Windows.Forms.Button
Me.cmdPic2.SuspendLayout()
Me.cmdPic.SuspendLayout()
Me.MainMenu1.SuspendLayout()
Me.StatusStrip1.SuspendLayout()
Me.mnuListViewPopUp.SuspendLayout()
CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Split.Panel1.SuspendLayout()
Me.Split.Panel2.SuspendLayout()
Me.Split.SuspendLayout()
CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Pict, System.ComponentModel.ISupportInitialize).BeginInit()
Me.panelExif.SuspendLayout()
Me.mnuPicEditShortCut.SuspendLayout()
Me.SuspendLayout()
'
'btn縮小
'
Me.btn縮小.BackColor = System.Drawing.Color.White
Me.btn縮小.Cursor = System.Windows.Forms.Cursors.Default
Me.btn縮小.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.btn縮小.ForeColor = System.Drawing.SystemColors.ControlText
Me.btn縮小.Image = CType(resources.GetObject("btn縮小.Image"), System.Drawing.Image)
Me.btn縮小.Location = New System.Drawing.Point(40, 0)
Me.btn縮小.Name = "btn縮小"
Me.btn縮小.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.btn縮小.Size = New System.Drawing.Size(32, 24)
Me.btn縮小.TabIndex = 19
Me.btn縮小.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.btn縮小, "縮小")
Me.btn縮小.UseVisualStyleBackColor = False
'
'btn拡大
'
Me.btn拡大.BackColor = System.Drawing.Color.White
Me.btn拡大.Cursor = System.Windows.Forms.Cursors.Default
Me.btn拡大.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.btn拡大.ForeColor = System.Drawing.SystemColors.ControlText
Me.btn拡大.Image = CType(resources.GetObject("btn拡大.Image"), System.Drawing.Image)
Me.btn拡大.Location = New System.Drawing.Point(0, 0)
Me.btn拡大.Name = "btn拡大"
Me.btn拡大.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.btn拡大.Size = New System.Drawing.Size(32, 24)
Me.btn拡大.TabIndex = 18
Me.btn拡大.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.btn拡大, "拡大")
Me.btn拡大.UseVisualStyleBackColor = False
'
'btn全体表示
'
Me.btn全体表示.BackColor = System.Drawing.Color.White
Me.btn全体表示.Cursor = System.Windows.Forms.Cursors.Default
Me.btn全体表示.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.btn全体表示.ForeColor = System.Drawing.SystemColors.ControlText
Me.btn全体表示.Image = CType(resources.GetObject("btn全体表示.Image"), System.Drawing.Image)
Me.btn全体表示.Location = New System.Drawing.Point(80, 0)
Me.btn全体表示.Name = "btn全体表示"
Me.btn全体表示.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.btn全体表示.Size = New System.Drawing.Size(32, 24)
Me.btn全体表示.TabIndex = 17
Me.btn全体表示.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.btn全体表示, "全体表示")
Me.btn全体表示.UseVisualStyleBackColor = False
'
'cmdFirst
'
Me.cmdFirst.BackColor = System.Drawing.Color.White
Me.cmdFirst.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdFirst.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdFirst.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdFirst.Image = CType(resources.GetObject("cmdFirst.Image"), System.Drawing.Image)
Me.cmdFirst.Location = New System.Drawing.Point(1, 0)
Me.cmdFirst.Name = "cmdFirst"
Me.cmdFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdFirst.Size = New System.Drawing.Size(38, 24)
Me.cmdFirst.TabIndex = 5
Me.cmdFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.cmdFirst, "最初の写真を表示")
Me.cmdFirst.UseVisualStyleBackColor = False
'
'cmdLast
'
Me.cmdLast.BackColor = System.Drawing.Color.White
Me.cmdLast.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdLast.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdLast.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdLast.Image = CType(resources.GetObject("cmdLast.Image"), System.Drawing.Image)
Me.cmdLast.Location = New System.Drawing.Point(145, 0)
Me.cmdLast.Name = "cmdLast"
Me.cmdLast.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdLast.Size = New System.Drawing.Size(38, 24)
Me.cmdLast.TabIndex = 4
Me.cmdLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.cmdLast, "最後の写真を表示")
Me.cmdLast.UseVisualStyleBackColor = False
'
'cmdBack
'
Me.cmdBack.BackColor = System.Drawing.Color.White
Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdBack.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdBack.Image = CType(resources.GetObject("cmdBack.Image"), System.Drawing.Image)
Me.cmdBack.Location = New System.Drawing.Point(49, 0)
Me.cmdBack.Name = "cmdBack"
Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdBack.Size = New System.Drawing.Size(38, 24)
Me.cmdBack.TabIndex = 3
Me.cmdBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.cmdBack, "前の写真を表示")
Me.cmdBack.UseVisualStyleBackColor = False
'
'cmdForward
'
Me.cmdForward.BackColor = System.Drawing.Color.White
Me.cmdForward.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdForward.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdForward.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdForward.Image = CType(resources.GetObject("cmdForward.Image"), System.Drawing.Image)
Me.cmdForward.Location = New System.Drawing.Point(97, 0)
Me.cmdForward.Name = "cmdForward"
Me.cmdForward.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdForward.Size = New System.Drawing.Size(38, 24)
Me.cmdForward.TabIndex = 2
Me.cmdForward.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.ToolTip1.SetToolTip(Me.cmdForward, "次の写真を表示")
Me.cmdForward.UseVisualStyleBackColor = False
'
'btnAddGPSData
'
Me.btnAddGPSData.BackColor = System.Drawing.Color.White
Me.btnAddGPSData.Cursor = System.Windows.Forms.Cursors.Default
Me.btnAddGPSData.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.btnAddGPSData.ForeColor = System.Drawing.SystemColors.ControlText
Me.btnAddGPSData.Image = CType(resources.GetObject("btnAddGPSData.Image"), System.Drawing.Image)
Me.btnAddGPSData.Location = New System.Drawing.Point(67, 5)
Me.btnAddGPSData.Name = "btnAddGPSData"
Me.btnAddGPSData.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.btnAddGPSData.Size = New System.Drawing.Size(30, 24)
Me.btnAddGPSData.TabIndex = 17
Me.ToolTip1.SetToolTip(Me.btnAddGPSData, "GPS情報の追加/編集")
Me.btnAddGPSData.UseVisualStyleBackColor = False
'
'閉じる
'
Me.閉じる.BackColor = System.Drawing.Color.White
Me.閉じる.Cursor = System.Windows.Forms.Cursors.Default
Me.閉じる.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.閉じる.ForeColor = System.Drawing.SystemColors.ControlText
Me.閉じる.Location = New System.Drawing.Point(758, 23)
Me.閉じる.Name = "閉じる"
Me.閉じる.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.閉じる.Size = New System.Drawing.Size(57, 24)
Me.閉じる.TabIndex = 20
Me.閉じる.Text = "閉じる"
Me.閉じる.UseVisualStyleBackColor = False
'
'cmdPic2
'
Me.cmdPic2.BackColor = System.Drawing.SystemColors.Control
Me.cmdPic2.Controls.Add(Me.cmdExifShowToggle)
Me.cmdPic2.Controls.Add(Me.btn縮小)
Me.cmdPic2.Controls.Add(Me.btn拡大)
Me.cmdPic2.Controls.Add(Me.btn全体表示)
Me.cmdPic2.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdPic2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdPic2.ForeColor = System.Drawing.SystemColors.WindowText
Me.cmdPic2.Location = New System.Drawing.Point(464, 23)
Me.cmdPic2.Name = "cmdPic2"
Me.cmdPic2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdPic2.Size = New System.Drawing.Size(240, 24)
Me.cmdPic2.TabIndex = 16
Me.cmdPic2.TabStop = True
'
'cmdExifShowToggle
'
Me.cmdExifShowToggle.BackColor = System.Drawing.Color.White
Me.cmdExifShowToggle.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdExifShowToggle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdExifShowToggle.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdExifShowToggle.Location = New System.Drawing.Point(144, 0)
Me.cmdExifShowToggle.Name = "cmdExifShowToggle"
Me.cmdExifShowToggle.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdExifShowToggle.Size = New System.Drawing.Size(94, 24)
Me.cmdExifShowToggle.TabIndex = 21
Me.cmdExifShowToggle.Text = "Exif情報非表示"
Me.cmdExifShowToggle.UseVisualStyleBackColor = False
'
'Timer1
'
Me.Timer1.Interval = 1
'
'cmdPic
'
Me.cmdPic.BackColor = System.Drawing.SystemColors.Control
Me.cmdPic.Controls.Add(Me.cmdFirst)
Me.cmdPic.Controls.Add(Me.cmdLast)
Me.cmdPic.Controls.Add(Me.cmdBack)
Me.cmdPic.Controls.Add(Me.cmdForward)
Me.cmdPic.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdPic.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdPic.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdPic.Location = New System.Drawing.Point(190, 25)
Me.cmdPic.Name = "cmdPic"
Me.cmdPic.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdPic.Size = New System.Drawing.Size(184, 24)
Me.cmdPic.TabIndex = 1
Me.cmdPic.TabStop = True
'
'btnCopy
'
Me.btnCopy.BackColor = System.Drawing.Color.White
Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Default
Me.btnCopy.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.btnCopy.ForeColor = System.Drawing.SystemColors.ControlText
Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
Me.btnCopy.Location = New System.Drawing.Point(12, 25)
Me.btnCopy.Name = "btnCopy"
Me.btnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.btnCopy.Size = New System.Drawing.Size(30, 24)
Me.btnCopy.TabIndex = 7
Me.btnCopy.UseVisualStyleBackColor = False
'
'MainMenu1
'
Me.MainMenu1.BackColor = System.Drawing.SystemColors.ButtonHighlight
Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.mnuEdit, Me.mnuShow, Me.撮影位置表示ToolStripMenuItem})
Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
Me.MainMenu1.Name = "MainMenu1"
Me.MainMenu1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
Me.MainMenu1.Size = New System.Drawing.Size(1468, 24)
Me.MainMenu1.TabIndex = 25
'
'ToolStripMenuItem3
'
Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuSaveAs, Me.mnuClose})
Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
Me.ToolStripMenuItem3.Size = New System.Drawing.Size(53, 20)
Me.ToolStripMenuItem3.Text = "ファイル"
'
'mnuSave
'
Me.mnuSave.Name = "mnuSave"
Me.mnuSave.Size = New System.Drawing.Size(161, 22)
Me.mnuSave.Text = "上書き保存"
'
'mnuSaveAs
'
Me.mnuSaveAs.Name = "mnuSaveAs"
Me.mnuSaveAs.Size = New System.Drawing.Size(161, 22)
Me.mnuSaveAs.Text = "名前を付けて保存"
'
'mnuClose
'
Me.mnuClose.Name = "mnuClose"
Me.mnuClose.Size = New System.Drawing.Size(161, 22)
Me.mnuClose.Text = "閉じる"
'
'mnuEdit
'
Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopy, Me.mnuExifAllCopy, Me.mnuPicDelete})
Me.mnuEdit.Name = "mnuEdit"
Me.mnuEdit.Size = New System.Drawing.Size(43, 20)
Me.mnuEdit.Text = "編集"
'
'mnuCopy
'
Me.mnuCopy.Name = "mnuCopy"
Me.mnuCopy.Size = New System.Drawing.Size(142, 22)
Me.mnuCopy.Text = "画像コピー"
'
'mnuExifAllCopy
'
Me.mnuExifAllCopy.Name = "mnuExifAllCopy"
Me.mnuExifAllCopy.Size = New System.Drawing.Size(142, 22)
Me.mnuExifAllCopy.Text = "Exif情報コピー"
'
'mnuPicDelete
'
Me.mnuPicDelete.Name = "mnuPicDelete"
Me.mnuPicDelete.Size = New System.Drawing.Size(142, 22)
Me.mnuPicDelete.Text = "画像削除"
'
'mnuShow
'
Me.mnuShow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuForward, Me.mnuBackward})
Me.mnuShow.Name = "mnuShow"
Me.mnuShow.Size = New System.Drawing.Size(43, 20)
Me.mnuShow.Text = "表示"
'
'mnuForward
'
Me.mnuForward.Name = "mnuForward"
Me.mnuForward.Size = New System.Drawing.Size(120, 22)
Me.mnuForward.Text = "次の写真"
'
'mnuBackward
'
Me.mnuBackward.Name = "mnuBackward"
Me.mnuBackward.Size = New System.Drawing.Size(120, 22)
Me.mnuBackward.Text = "前の写真"
'
'撮影位置表示ToolStripMenuItem
'
Me.撮影位置表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GoogleEarthToolStripMenuItem, Me.GoogleMapToolStripMenuItem})
Me.撮影位置表示ToolStripMenuItem.Image = CType(resources.GetObject("撮影位置表示ToolStripMenuItem.Image"), System.Drawing.Image)
Me.撮影位置表示ToolStripMenuItem.Name = "撮影位置表示ToolStripMenuItem"
Me.撮影位置表示ToolStripMenuItem.Size = New System.Drawing.Size(107, 20)
Me.撮影位置表示ToolStripMenuItem.Text = "撮影位置表示"
'
'GoogleEarthToolStripMenuItem
'
Me.GoogleEarthToolStripMenuItem.Image = CType(resources.GetObject("GoogleEarthToolStripMenuItem.Image"), System.Drawing.Image)
Me.GoogleEarthToolStripMenuItem.Name = "GoogleEarthToolStripMenuItem"
Me.GoogleEarthToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
Me.GoogleEarthToolStripMenuItem.Text = "Google Earth"
'
'GoogleMapToolStripMenuItem
'
Me.GoogleMapToolStripMenuItem.Name = "GoogleMapToolStripMenuItem"
Me.GoogleMapToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
Me.GoogleMapToolStripMenuItem.Text = "Google Map"
'
'StatusStrip1
'
Me.StatusStrip1.Anchor = System.Windows.Forms.AnchorStyles.None
Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5})
Me.StatusStrip1.Location = New System.Drawing.Point(276, 857)
Me.StatusStrip1.Name = "StatusStrip1"
Me.StatusStrip1.Size = New System.Drawing.Size(2491, 22)
Me.StatusStrip1.TabIndex = 26
Me.StatusStrip1.Text = "StatusStrip1"
'
'ToolStripStatusLabel1
'
Me.ToolStripStatusLabel1.AutoSize = False
Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(133, 17)
Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
'
'ToolStripStatusLabel2
'
Me.ToolStripStatusLabel2.AutoSize = False
Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(200, 17)
Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
'
'ToolStripStatusLabel3
'
Me.ToolStripStatusLabel3.AutoSize = False
Me.ToolStripStatusLabel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
Me.ToolStripStatusLabel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(200, 17)
Me.ToolStripStatusLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
'
'ToolStripStatusLabel4
'
Me.ToolStripStatusLabel4.AutoSize = False
Me.ToolStripStatusLabel4.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
Me.ToolStripStatusLabel4.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(133, 17)
Me.ToolStripStatusLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
'
'ToolStripStatusLabel5
'
Me.ToolStripStatusLabel5.AutoSize = False
Me.ToolStripStatusLabel5.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
Me.ToolStripStatusLabel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(1810, 17)
Me.ToolStripStatusLabel5.Spring = True
'
'mnuListViewPopUp
'
Me.mnuListViewPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem})
Me.mnuListViewPopUp.Name = "mnuListViewPopUp"
Me.mnuListViewPopUp.Size = New System.Drawing.Size(100, 26)
'
'コピーToolStripMenuItem
'
Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
Me.コピーToolStripMenuItem.Text = "コピー"
'
'Split
'
Me.Split.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.Split.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
Me.Split.Location = New System.Drawing.Point(0, 52)
Me.Split.Name = "Split"
'
'Split.Panel1
'
Me.Split.Panel1.Controls.Add(Me.lblHEICMessage)
Me.Split.Panel1.Controls.Add(Me.PicCorner)
Me.Split.Panel1.Controls.Add(Me.VScroll1)
Me.Split.Panel1.Controls.Add(Me.HScroll1)
Me.Split.Panel1.Controls.Add(Me.LabelMessage)
Me.Split.Panel1.Controls.Add(Me.Pict)
'
'Split.Panel2
'
Me.Split.Panel2.Controls.Add(Me.panelExif)
Me.Split.Size = New System.Drawing.Size(916, 588)
Me.Split.SplitterDistance = 713
Me.Split.TabIndex = 27
Me.Split.TabStop = False
'
'lblHEICMessage
'
Me.lblHEICMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
Me.lblHEICMessage.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.lblHEICMessage.ForeColor = System.Drawing.Color.Black
Me.lblHEICMessage.Location = New System.Drawing.Point(282, 186)
Me.lblHEICMessage.Name = "lblHEICMessage"
Me.lblHEICMessage.Size = New System.Drawing.Size(215, 29)
Me.lblHEICMessage.TabIndex = 17
Me.lblHEICMessage.Text = "Heic画像の表示処理中・・・"
Me.lblHEICMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.lblHEICMessage.Visible = False
'
'PicCorner
'
Me.PicCorner.Location = New System.Drawing.Point(521, 358)
Me.PicCorner.Name = "PicCorner"
Me.PicCorner.Size = New System.Drawing.Size(35, 25)
Me.PicCorner.TabIndex = 15
Me.PicCorner.TabStop = False
'
'VScroll1
'
Me.VScroll1.Cursor = System.Windows.Forms.Cursors.Default
Me.VScroll1.LargeChange = 500
Me.VScroll1.Location = New System.Drawing.Point(685, -2)
Me.VScroll1.Maximum = 1000
Me.VScroll1.Name = "VScroll1"
Me.VScroll1.Size = New System.Drawing.Size(18, 505)
Me.VScroll1.TabIndex = 13
Me.VScroll1.Visible = False
'
'HScroll1
'
Me.HScroll1.Cursor = System.Windows.Forms.Cursors.Default
Me.HScroll1.LargeChange = 500
Me.HScroll1.Location = New System.Drawing.Point(5, 476)
Me.HScroll1.Maximum = 1000
Me.HScroll1.Name = "HScroll1"
Me.HScroll1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.HScroll1.Size = New System.Drawing.Size(569, 18)
Me.HScroll1.TabIndex = 14
Me.HScroll1.Visible = False
'
'LabelMessage
'
Me.LabelMessage.BackColor = System.Drawing.Color.Black
Me.LabelMessage.Cursor = System.Windows.Forms.Cursors.Default
Me.LabelMessage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.LabelMessage.ForeColor = System.Drawing.Color.White
Me.LabelMessage.Location = New System.Drawing.Point(309, 263)
Me.LabelMessage.Name = "LabelMessage"
Me.LabelMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.LabelMessage.Size = New System.Drawing.Size(185, 65)
Me.LabelMessage.TabIndex = 12
Me.LabelMessage.Text = "画像表示できません"
Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
Me.LabelMessage.Visible = False
'
'Pict
'
Me.Pict.BackColor = System.Drawing.Color.Black
Me.Pict.Dock = System.Windows.Forms.DockStyle.Fill
Me.Pict.Location = New System.Drawing.Point(0, 0)
Me.Pict.Name = "Pict"
Me.Pict.Size = New System.Drawing.Size(709, 584)
Me.Pict.TabIndex = 0
Me.Pict.TabStop = False
'
'panelExif
'
Me.panelExif.BackColor = System.Drawing.SystemColors.Control
Me.panelExif.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.panelExif.Controls.Add(Me.btnAddGPSData)
Me.panelExif.Controls.Add(Me.ListView1)
Me.panelExif.Controls.Add(Me.cmdExifCopy)
Me.panelExif.Cursor = System.Windows.Forms.Cursors.Default
Me.panelExif.Dock = System.Windows.Forms.DockStyle.Fill
Me.panelExif.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.panelExif.ForeColor = System.Drawing.SystemColors.ControlText
Me.panelExif.Location = New System.Drawing.Point(0, 0)
Me.panelExif.Name = "panelExif"
Me.panelExif.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.panelExif.Size = New System.Drawing.Size(195, 584)
Me.panelExif.TabIndex = 14
Me.panelExif.TabStop = True
'
'ListView1
'
Me.ListView1.BackColor = System.Drawing.Color.White
Me.ListView1.ContextMenuStrip = Me.mnuListViewPopUp
Me.ListView1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
Me.ListView1.FullRowSelect = True
Me.ListView1.GridLines = True
Me.ListView1.HideSelection = False
Me.ListView1.Location = New System.Drawing.Point(0, 33)
Me.ListView1.Name = "ListView1"
Me.ListView1.Size = New System.Drawing.Size(200, 609)
Me.ListView1.TabIndex = 16
Me.ListView1.UseCompatibleStateImageBehavior = False
Me.ListView1.View = System.Windows.Forms.View.Details
'
'cmdExifCopy
'
Me.cmdExifCopy.BackColor = System.Drawing.Color.White
Me.cmdExifCopy.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdExifCopy.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.cmdExifCopy.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdExifCopy.Location = New System.Drawing.Point(99, 5)
Me.cmdExifCopy.Name = "cmdExifCopy"
Me.cmdExifCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdExifCopy.Size = New System.Drawing.Size(89, 24)
Me.cmdExifCopy.TabIndex = 14
Me.cmdExifCopy.Text = "Exif情報コピー"
Me.cmdExifCopy.UseVisualStyleBackColor = False
'
'mnuPicEditShortCut
'
Me.mnuPicEditShortCut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyShortCut, Me.mnuPicDeleteShortCut, Me.ToolStripMenuItem1, Me.mnuForwardShortCut, Me.mnuBackwardShortCut, Me.ToolStripMenuItem2, Me.mnuPictureView, Me.mnuShowMap2})
Me.mnuPicEditShortCut.Name = "ContextMenuStrip1"
Me.mnuPicEditShortCut.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
Me.mnuPicEditShortCut.Size = New System.Drawing.Size(174, 148)
Me.mnuPicEditShortCut.Text = "写真編集"
'
'mnuCopyShortCut
'
Me.mnuCopyShortCut.Name = "mnuCopyShortCut"
Me.mnuCopyShortCut.Size = New System.Drawing.Size(173, 22)
Me.mnuCopyShortCut.Text = "画像コピー"
'
'mnuPicDeleteShortCut
'
Me.mnuPicDeleteShortCut.Name = "mnuPicDeleteShortCut"
Me.mnuPicDeleteShortCut.Size = New System.Drawing.Size(173, 22)
Me.mnuPicDeleteShortCut.Text = "画像削除"
'
'ToolStripMenuItem1
'
Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
Me.ToolStripMenuItem1.Size = New System.Drawing.Size(170, 6)
'
'mnuForwardShortCut
'
Me.mnuForwardShortCut.Name = "mnuForwardShortCut"
Me.mnuForwardShortCut.Size = New System.Drawing.Size(173, 22)
Me.mnuForwardShortCut.Text = "次へ"
'
'mnuBackwardShortCut
'
Me.mnuBackwardShortCut.Name = "mnuBackwardShortCut"
Me.mnuBackwardShortCut.Size = New System.Drawing.Size(173, 22)
Me.mnuBackwardShortCut.Text = "前へ"
'
'ToolStripMenuItem2
'
Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
Me.ToolStripMenuItem2.Size = New System.Drawing.Size(170, 6)
'
'mnuPictureView
'
Me.mnuPictureView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeft90Rotate, Me.mnuRight90Rotate, Me.mnu180Rotate, Me.ToolStripMenuItem37, Me.mnuLRInvert, Me.mnuUDInvert})
Me.mnuPictureView.Name = "mnuPictureView"
Me.mnuPictureView.Size = New System.Drawing.Size(173, 22)
Me.mnuPictureView.Text = "写真の回転・反転(&I)"
'
'mnuLeft90Rotate
'
Me.mnuLeft90Rotate.Image = CType(resources.GetObject("mnuLeft90Rotate.Image"), System.Drawing.Image)
Me.mnuLeft90Rotate.Name = "mnuLeft90Rotate"
Me.mnuLeft90Rotate.Size = New System.Drawing.Size(142, 22)
Me.mnuLeft90Rotate.Text = "左90°回転(&L)"
'
'mnuRight90Rotate
'
Me.mnuRight90Rotate.Image = CType(resources.GetObject("mnuRight90Rotate.Image"), System.Drawing.Image)
Me.mnuRight90Rotate.Name = "mnuRight90Rotate"
Me.mnuRight90Rotate.Size = New System.Drawing.Size(142, 22)
Me.mnuRight90Rotate.Text = "右90°回転(&R)"
'
'mnu180Rotate
'
Me.mnu180Rotate.Name = "mnu180Rotate"
Me.mnu180Rotate.Size = New System.Drawing.Size(142, 22)
Me.mnu180Rotate.Text = "180°回転(&I)"
'
'ToolStripMenuItem37
'
Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
Me.ToolStripMenuItem37.Size = New System.Drawing.Size(139, 6)
'
'mnuLRInvert
'
Me.mnuLRInvert.Image = CType(resources.GetObject("mnuLRInvert.Image"), System.Drawing.Image)
Me.mnuLRInvert.Name = "mnuLRInvert"
Me.mnuLRInvert.Size = New System.Drawing.Size(142, 22)
Me.mnuLRInvert.Text = "左右反転(&H)"
'
'mnuUDInvert
'
Me.mnuUDInvert.Image = CType(resources.GetObject("mnuUDInvert.Image"), System.Drawing.Image)
Me.mnuUDInvert.Name = "mnuUDInvert"
Me.mnuUDInvert.Size = New System.Drawing.Size(142, 22)
Me.mnuUDInvert.Text = "上下反転(&V)"
'
'mnuShowMap2
'
Me.mnuShowMap2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGoogle_Earth2, Me.mnuGoogle_Map2})
Me.mnuShowMap2.Name = "mnuShowMap2"
Me.mnuShowMap2.Size = New System.Drawing.Size(173, 22)
Me.mnuShowMap2.Text = "撮影位置の表示"
'
'mnuGoogle_Earth2
'
Me.mnuGoogle_Earth2.Name = "mnuGoogle_Earth2"
Me.mnuGoogle_Earth2.Size = New System.Drawing.Size(142, 22)
Me.mnuGoogle_Earth2.Text = "Google Earth"
'
'mnuGoogle_Map2
'
Me.mnuGoogle_Map2.Name = "mnuGoogle_Map2"
Me.mnuGoogle_Map2.Size = New System.Drawing.Size(142, 22)
Me.mnuGoogle_Map2.Text = "Google Map"
'
'btnPreview
'
Me.btnPreview.BackColor = System.Drawing.Color.White
Me.btnPreview.Cursor = System.Windows.Forms.Cursors.Default
Me.btnPreview.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.btnPreview.ForeColor = System.Drawing.SystemColors.ControlText
Me.btnPreview.Image = CType(resources.GetObject("btnPreview.Image"), System.Drawing.Image)
Me.btnPreview.Location = New System.Drawing.Point(47, 25)
Me.btnPreview.Name = "btnPreview"
Me.btnPreview.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.btnPreview.Size = New System.Drawing.Size(30, 24)
Me.btnPreview.TabIndex = 28
Me.btnPreview.UseVisualStyleBackColor = False
'
'ImageView
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(1468, 1061)
Me.Controls.Add(Me.btnPreview)
Me.Controls.Add(Me.Split)
Me.Controls.Add(Me.StatusStrip1)
Me.Controls.Add(Me.閉じる)
Me.Controls.Add(Me.cmdPic2)
Me.Controls.Add(Me.cmdPic)
Me.Controls.Add(Me.btnCopy)
Me.Controls.Add(Me.MainMenu1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(4, 50)
Me.Name = "ImageView"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "サムネイル画像表示"
Me.cmdPic2.ResumeLayout(False)
Me.cmdPic.ResumeLayout(False)
Me.MainMenu1.ResumeLayout(False)
Me.MainMenu1.PerformLayout()
Me.StatusStrip1.ResumeLayout(False)
Me.StatusStrip1.PerformLayout()
Me.mnuListViewPopUp.ResumeLayout(False)
Me.Split.Panel1.ResumeLayout(False)
Me.Split.Panel2.ResumeLayout(False)
CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
Me.Split.ResumeLayout(False)
CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Pict, System.ComponentModel.ISupportInitialize).EndInit()
Me.panelExif.ResumeLayout(False)
Me.mnuPicEditShortCut.ResumeLayout(False)
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuListViewPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Split As System.Windows.Forms.SplitContainer
    Public WithEvents panelExif As System.Windows.Forms.Panel
    Public WithEvents cmdExifCopy As System.Windows.Forms.Button
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Public WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents Pict As System.Windows.Forms.PictureBox
    Friend WithEvents PicCorner As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents 撮影位置表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoogleEarthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoogleMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicEditShortCut As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopyShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPicDeleteShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuForwardShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackwardShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowMap2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoogle_Earth2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoogle_Map2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeft90Rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRight90Rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu180Rotate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLRInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUDInvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents lblHEICMessage As System.Windows.Forms.Label
    Public WithEvents btnAddGPSData As System.Windows.Forms.Button
#End Region
End Class
