<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMarkerSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMarkerSetting))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.OptIMage = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OptMarkerWithoutDirection = New System.Windows.Forms.RadioButton()
        Me.Picture5 = New System.Windows.Forms.PictureBox()
        Me.OptMarkerWithDirection = New System.Windows.Forms.RadioButton()
        Me.FrameMarker = New System.Windows.Forms.GroupBox()
        Me.CheckShowExtention = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ObjBackColor = New System.Windows.Forms.ComboBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.OptOnlyMarker = New System.Windows.Forms.RadioButton()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.OptMarkerWithFileName = New System.Windows.Forms.RadioButton()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.OptMarkerWithNo = New System.Windows.Forms.RadioButton()
        Me.FrameMarkerSize = New System.Windows.Forms.GroupBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.OptMarkerSmall = New System.Windows.Forms.RadioButton()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.OptMarkerLarge = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FrameImage = New System.Windows.Forms.GroupBox()
        Me.LineColor = New System.Windows.Forms.PictureBox()
        Me.btnOuterColorSetting = New System.Windows.Forms.Button()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.OptImageWithoutBorder = New System.Windows.Forms.RadioButton()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.OptImageWithBorder = New System.Windows.Forms.RadioButton()
        Me.FrameImageSize = New System.Windows.Forms.GroupBox()
        Me.OptImageLarge = New System.Windows.Forms.RadioButton()
        Me.OptImageMedium = New System.Windows.Forms.RadioButton()
        Me.OptImageSmall = New System.Windows.Forms.RadioButton()
        Me.OptImageSuperLarge = New System.Windows.Forms.RadioButton()
        Me.OptImageLargeLarge = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameMarker.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameMarkerSize.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameImage.SuspendLayout()
        CType(Me.LineColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameImageSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(382, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "地図上に表示する撮影位置のマーカー様式を設定し、OKボタンを押して下さい。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.OptIMage)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.OptMarkerWithoutDirection)
        Me.GroupBox1.Controls.Add(Me.Picture5)
        Me.GroupBox1.Controls.Add(Me.OptMarkerWithDirection)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(189, 98)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "マーカーの選択"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(31, 64)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox2.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox2.TabIndex = 33
        Me.PictureBox2.TabStop = False
        '
        'OptIMage
        '
        Me.OptIMage.AutoSize = True
        Me.OptIMage.BackColor = System.Drawing.SystemColors.Control
        Me.OptIMage.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptIMage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptIMage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIMage.Location = New System.Drawing.Point(15, 64)
        Me.OptIMage.Name = "OptIMage"
        Me.OptIMage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptIMage.Size = New System.Drawing.Size(67, 16)
        Me.OptIMage.TabIndex = 34
        Me.OptIMage.Text = "     画像"
        Me.OptIMage.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(31, 41)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox1.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'OptMarkerWithoutDirection
        '
        Me.OptMarkerWithoutDirection.AutoSize = True
        Me.OptMarkerWithoutDirection.BackColor = System.Drawing.SystemColors.Control
        Me.OptMarkerWithoutDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMarkerWithoutDirection.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptMarkerWithoutDirection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMarkerWithoutDirection.Location = New System.Drawing.Point(15, 41)
        Me.OptMarkerWithoutDirection.Name = "OptMarkerWithoutDirection"
        Me.OptMarkerWithoutDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMarkerWithoutDirection.Size = New System.Drawing.Size(164, 16)
        Me.OptMarkerWithoutDirection.TabIndex = 32
        Me.OptMarkerWithoutDirection.Text = "     マーカー(撮影方向なし)"
        Me.OptMarkerWithoutDirection.UseVisualStyleBackColor = False
        '
        'Picture5
        '
        Me.Picture5.BackColor = System.Drawing.SystemColors.Window
        Me.Picture5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture5.Image = CType(resources.GetObject("Picture5.Image"), System.Drawing.Image)
        Me.Picture5.Location = New System.Drawing.Point(31, 18)
        Me.Picture5.Name = "Picture5"
        Me.Picture5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture5.Size = New System.Drawing.Size(17, 17)
        Me.Picture5.TabIndex = 29
        Me.Picture5.TabStop = False
        '
        'OptMarkerWithDirection
        '
        Me.OptMarkerWithDirection.AutoSize = True
        Me.OptMarkerWithDirection.BackColor = System.Drawing.SystemColors.Control
        Me.OptMarkerWithDirection.Checked = True
        Me.OptMarkerWithDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMarkerWithDirection.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptMarkerWithDirection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMarkerWithDirection.Location = New System.Drawing.Point(15, 18)
        Me.OptMarkerWithDirection.Name = "OptMarkerWithDirection"
        Me.OptMarkerWithDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMarkerWithDirection.Size = New System.Drawing.Size(164, 16)
        Me.OptMarkerWithDirection.TabIndex = 30
        Me.OptMarkerWithDirection.TabStop = True
        Me.OptMarkerWithDirection.Text = "     マーカー(撮影方向あり)"
        Me.OptMarkerWithDirection.UseVisualStyleBackColor = False
        '
        'FrameMarker
        '
        Me.FrameMarker.Controls.Add(Me.CheckShowExtention)
        Me.FrameMarker.Controls.Add(Me.Label3)
        Me.FrameMarker.Controls.Add(Me.ObjBackColor)
        Me.FrameMarker.Controls.Add(Me.PictureBox7)
        Me.FrameMarker.Controls.Add(Me.OptOnlyMarker)
        Me.FrameMarker.Controls.Add(Me.PictureBox4)
        Me.FrameMarker.Controls.Add(Me.OptMarkerWithFileName)
        Me.FrameMarker.Controls.Add(Me.PictureBox5)
        Me.FrameMarker.Controls.Add(Me.OptMarkerWithNo)
        Me.FrameMarker.Location = New System.Drawing.Point(223, 33)
        Me.FrameMarker.Name = "FrameMarker"
        Me.FrameMarker.Size = New System.Drawing.Size(180, 141)
        Me.FrameMarker.TabIndex = 2
        Me.FrameMarker.TabStop = False
        Me.FrameMarker.Text = "マーカーの表示設定"
        '
        'CheckShowExtention
        '
        Me.CheckShowExtention.AutoSize = True
        Me.CheckShowExtention.Checked = True
        Me.CheckShowExtention.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckShowExtention.Location = New System.Drawing.Point(9, 115)
        Me.CheckShowExtention.Name = "CheckShowExtention"
        Me.CheckShowExtention.Size = New System.Drawing.Size(168, 16)
        Me.CheckShowExtention.TabIndex = 37
        Me.CheckShowExtention.Text = "ファイル名の拡張子を表示する"
        Me.CheckShowExtention.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 12)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "ファイル名の背景色・・"
        '
        'ObjBackColor
        '
        Me.ObjBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjBackColor.FormattingEnabled = True
        Me.ObjBackColor.Items.AddRange(New Object() {"白色", "透明"})
        Me.ObjBackColor.Location = New System.Drawing.Point(120, 89)
        Me.ObjBackColor.Name = "ObjBackColor"
        Me.ObjBackColor.Size = New System.Drawing.Size(54, 20)
        Me.ObjBackColor.TabIndex = 35
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(31, 64)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox7.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox7.TabIndex = 33
        Me.PictureBox7.TabStop = False
        '
        'OptOnlyMarker
        '
        Me.OptOnlyMarker.AutoSize = True
        Me.OptOnlyMarker.BackColor = System.Drawing.SystemColors.Control
        Me.OptOnlyMarker.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptOnlyMarker.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptOnlyMarker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptOnlyMarker.Location = New System.Drawing.Point(15, 64)
        Me.OptOnlyMarker.Name = "OptOnlyMarker"
        Me.OptOnlyMarker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptOnlyMarker.Size = New System.Drawing.Size(112, 16)
        Me.OptOnlyMarker.TabIndex = 34
        Me.OptOnlyMarker.Text = "     マーカーのみ"
        Me.OptOnlyMarker.UseVisualStyleBackColor = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(31, 41)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox4.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox4.TabIndex = 31
        Me.PictureBox4.TabStop = False
        '
        'OptMarkerWithFileName
        '
        Me.OptMarkerWithFileName.AutoSize = True
        Me.OptMarkerWithFileName.BackColor = System.Drawing.SystemColors.Control
        Me.OptMarkerWithFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMarkerWithFileName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptMarkerWithFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMarkerWithFileName.Location = New System.Drawing.Point(15, 41)
        Me.OptMarkerWithFileName.Name = "OptMarkerWithFileName"
        Me.OptMarkerWithFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMarkerWithFileName.Size = New System.Drawing.Size(155, 16)
        Me.OptMarkerWithFileName.TabIndex = 32
        Me.OptMarkerWithFileName.Text = "     マーカー + ファイル名"
        Me.OptMarkerWithFileName.UseVisualStyleBackColor = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(31, 18)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox5.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox5.TabIndex = 29
        Me.PictureBox5.TabStop = False
        '
        'OptMarkerWithNo
        '
        Me.OptMarkerWithNo.AutoSize = True
        Me.OptMarkerWithNo.BackColor = System.Drawing.SystemColors.Control
        Me.OptMarkerWithNo.Checked = True
        Me.OptMarkerWithNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMarkerWithNo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptMarkerWithNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMarkerWithNo.Location = New System.Drawing.Point(15, 18)
        Me.OptMarkerWithNo.Name = "OptMarkerWithNo"
        Me.OptMarkerWithNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMarkerWithNo.Size = New System.Drawing.Size(126, 16)
        Me.OptMarkerWithNo.TabIndex = 30
        Me.OptMarkerWithNo.TabStop = True
        Me.OptMarkerWithNo.Text = "     マーカー + 番号"
        Me.OptMarkerWithNo.UseVisualStyleBackColor = False
        '
        'FrameMarkerSize
        '
        Me.FrameMarkerSize.Controls.Add(Me.PictureBox9)
        Me.FrameMarkerSize.Controls.Add(Me.OptMarkerSmall)
        Me.FrameMarkerSize.Controls.Add(Me.PictureBox10)
        Me.FrameMarkerSize.Controls.Add(Me.OptMarkerLarge)
        Me.FrameMarkerSize.Location = New System.Drawing.Point(0, 0)
        Me.FrameMarkerSize.Name = "FrameMarkerSize"
        Me.FrameMarkerSize.Size = New System.Drawing.Size(125, 98)
        Me.FrameMarkerSize.TabIndex = 3
        Me.FrameMarkerSize.TabStop = False
        Me.FrameMarkerSize.Text = "マーカーのサイズ"
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox9.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox9.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(31, 41)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox9.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox9.TabIndex = 31
        Me.PictureBox9.TabStop = False
        '
        'OptMarkerSmall
        '
        Me.OptMarkerSmall.AutoSize = True
        Me.OptMarkerSmall.BackColor = System.Drawing.SystemColors.Control
        Me.OptMarkerSmall.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMarkerSmall.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptMarkerSmall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMarkerSmall.Location = New System.Drawing.Point(15, 41)
        Me.OptMarkerSmall.Name = "OptMarkerSmall"
        Me.OptMarkerSmall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMarkerSmall.Size = New System.Drawing.Size(55, 16)
        Me.OptMarkerSmall.TabIndex = 32
        Me.OptMarkerSmall.Text = "     小"
        Me.OptMarkerSmall.UseVisualStyleBackColor = False
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(31, 18)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox10.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox10.TabIndex = 29
        Me.PictureBox10.TabStop = False
        '
        'OptMarkerLarge
        '
        Me.OptMarkerLarge.AutoSize = True
        Me.OptMarkerLarge.BackColor = System.Drawing.SystemColors.Control
        Me.OptMarkerLarge.Checked = True
        Me.OptMarkerLarge.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptMarkerLarge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptMarkerLarge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMarkerLarge.Location = New System.Drawing.Point(15, 18)
        Me.OptMarkerLarge.Name = "OptMarkerLarge"
        Me.OptMarkerLarge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptMarkerLarge.Size = New System.Drawing.Size(55, 16)
        Me.OptMarkerLarge.TabIndex = 30
        Me.OptMarkerLarge.Text = "     大"
        Me.OptMarkerLarge.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "マーカーのイメージ"
        '
        'PicImage
        '
        Me.PicImage.BackColor = System.Drawing.Color.White
        Me.PicImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicImage.Location = New System.Drawing.Point(17, 180)
        Me.PicImage.Name = "PicImage"
        Me.PicImage.Size = New System.Drawing.Size(386, 97)
        Me.PicImage.TabIndex = 5
        Me.PicImage.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(457, 211)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 30)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(457, 247)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 30)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FrameImage
        '
        Me.FrameImage.Controls.Add(Me.LineColor)
        Me.FrameImage.Controls.Add(Me.btnOuterColorSetting)
        Me.FrameImage.Controls.Add(Me.PictureBox11)
        Me.FrameImage.Controls.Add(Me.OptImageWithoutBorder)
        Me.FrameImage.Controls.Add(Me.PictureBox12)
        Me.FrameImage.Controls.Add(Me.OptImageWithBorder)
        Me.FrameImage.Location = New System.Drawing.Point(223, 33)
        Me.FrameImage.Name = "FrameImage"
        Me.FrameImage.Size = New System.Drawing.Size(180, 98)
        Me.FrameImage.TabIndex = 8
        Me.FrameImage.TabStop = False
        Me.FrameImage.Text = "サムネイル画像の表示設定"
        '
        'LineColor
        '
        Me.LineColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LineColor.Location = New System.Drawing.Point(157, 18)
        Me.LineColor.Name = "LineColor"
        Me.LineColor.Size = New System.Drawing.Size(16, 16)
        Me.LineColor.TabIndex = 34
        Me.LineColor.TabStop = False
        '
        'btnOuterColorSetting
        '
        Me.btnOuterColorSetting.BackColor = System.Drawing.Color.White
        Me.btnOuterColorSetting.Location = New System.Drawing.Point(107, 15)
        Me.btnOuterColorSetting.Name = "btnOuterColorSetting"
        Me.btnOuterColorSetting.Size = New System.Drawing.Size(40, 22)
        Me.btnOuterColorSetting.TabIndex = 33
        Me.btnOuterColorSetting.Text = "線色"
        Me.btnOuterColorSetting.UseVisualStyleBackColor = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox11.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox11.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(31, 41)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox11.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox11.TabIndex = 31
        Me.PictureBox11.TabStop = False
        '
        'OptImageWithoutBorder
        '
        Me.OptImageWithoutBorder.AutoSize = True
        Me.OptImageWithoutBorder.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageWithoutBorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageWithoutBorder.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageWithoutBorder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageWithoutBorder.Location = New System.Drawing.Point(15, 41)
        Me.OptImageWithoutBorder.Name = "OptImageWithoutBorder"
        Me.OptImageWithoutBorder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageWithoutBorder.Size = New System.Drawing.Size(87, 16)
        Me.OptImageWithoutBorder.TabIndex = 32
        Me.OptImageWithoutBorder.Text = "     外枠なし"
        Me.OptImageWithoutBorder.UseVisualStyleBackColor = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox12.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox12.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PictureBox12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(31, 18)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox12.Size = New System.Drawing.Size(17, 17)
        Me.PictureBox12.TabIndex = 29
        Me.PictureBox12.TabStop = False
        '
        'OptImageWithBorder
        '
        Me.OptImageWithBorder.AutoSize = True
        Me.OptImageWithBorder.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageWithBorder.Checked = True
        Me.OptImageWithBorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageWithBorder.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageWithBorder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageWithBorder.Location = New System.Drawing.Point(15, 18)
        Me.OptImageWithBorder.Name = "OptImageWithBorder"
        Me.OptImageWithBorder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageWithBorder.Size = New System.Drawing.Size(87, 16)
        Me.OptImageWithBorder.TabIndex = 30
        Me.OptImageWithBorder.TabStop = True
        Me.OptImageWithBorder.Text = "     外枠あり"
        Me.OptImageWithBorder.UseVisualStyleBackColor = False
        '
        'FrameImageSize
        '
        Me.FrameImageSize.Controls.Add(Me.FrameMarkerSize)
        Me.FrameImageSize.Controls.Add(Me.OptImageLarge)
        Me.FrameImageSize.Controls.Add(Me.OptImageMedium)
        Me.FrameImageSize.Controls.Add(Me.OptImageSmall)
        Me.FrameImageSize.Controls.Add(Me.OptImageSuperLarge)
        Me.FrameImageSize.Controls.Add(Me.OptImageLargeLarge)
        Me.FrameImageSize.Location = New System.Drawing.Point(420, 33)
        Me.FrameImageSize.Name = "FrameImageSize"
        Me.FrameImageSize.Size = New System.Drawing.Size(125, 98)
        Me.FrameImageSize.TabIndex = 8
        Me.FrameImageSize.TabStop = False
        Me.FrameImageSize.Text = "サムネイル画像サイズ"
        '
        'OptImageLarge
        '
        Me.OptImageLarge.AutoSize = True
        Me.OptImageLarge.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageLarge.Checked = True
        Me.OptImageLarge.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageLarge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageLarge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageLarge.Location = New System.Drawing.Point(15, 64)
        Me.OptImageLarge.Name = "OptImageLarge"
        Me.OptImageLarge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageLarge.Size = New System.Drawing.Size(41, 16)
        Me.OptImageLarge.TabIndex = 35
        Me.OptImageLarge.TabStop = True
        Me.OptImageLarge.Text = "大1"
        Me.OptImageLarge.UseVisualStyleBackColor = False
        '
        'OptImageMedium
        '
        Me.OptImageMedium.AutoSize = True
        Me.OptImageMedium.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageMedium.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageMedium.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageMedium.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageMedium.Location = New System.Drawing.Point(67, 18)
        Me.OptImageMedium.Name = "OptImageMedium"
        Me.OptImageMedium.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageMedium.Size = New System.Drawing.Size(35, 16)
        Me.OptImageMedium.TabIndex = 36
        Me.OptImageMedium.Text = "中"
        Me.OptImageMedium.UseVisualStyleBackColor = False
        '
        'OptImageSmall
        '
        Me.OptImageSmall.AutoSize = True
        Me.OptImageSmall.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageSmall.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageSmall.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageSmall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageSmall.Location = New System.Drawing.Point(67, 40)
        Me.OptImageSmall.Name = "OptImageSmall"
        Me.OptImageSmall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageSmall.Size = New System.Drawing.Size(35, 16)
        Me.OptImageSmall.TabIndex = 37
        Me.OptImageSmall.Text = "小"
        Me.OptImageSmall.UseVisualStyleBackColor = False
        '
        'OptImageSuperLarge
        '
        Me.OptImageSuperLarge.AutoSize = True
        Me.OptImageSuperLarge.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageSuperLarge.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageSuperLarge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageSuperLarge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageSuperLarge.Location = New System.Drawing.Point(15, 18)
        Me.OptImageSuperLarge.Name = "OptImageSuperLarge"
        Me.OptImageSuperLarge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageSuperLarge.Size = New System.Drawing.Size(41, 16)
        Me.OptImageSuperLarge.TabIndex = 39
        Me.OptImageSuperLarge.Text = "大3"
        Me.OptImageSuperLarge.UseVisualStyleBackColor = False
        '
        'OptImageLargeLarge
        '
        Me.OptImageLargeLarge.AutoSize = True
        Me.OptImageLargeLarge.BackColor = System.Drawing.SystemColors.Control
        Me.OptImageLargeLarge.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptImageLargeLarge.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OptImageLargeLarge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptImageLargeLarge.Location = New System.Drawing.Point(15, 41)
        Me.OptImageLargeLarge.Name = "OptImageLargeLarge"
        Me.OptImageLargeLarge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptImageLargeLarge.Size = New System.Drawing.Size(41, 16)
        Me.OptImageLargeLarge.TabIndex = 38
        Me.OptImageLargeLarge.Text = "大2"
        Me.OptImageLargeLarge.UseVisualStyleBackColor = False
        '
        'frmMarkerSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(559, 288)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.PicImage)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FrameImageSize)
        Me.Controls.Add(Me.FrameMarker)
        Me.Controls.Add(Me.FrameImage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMarkerSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "マーカーの設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameMarker.ResumeLayout(False)
        Me.FrameMarker.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameMarkerSize.ResumeLayout(False)
        Me.FrameMarkerSize.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameImage.ResumeLayout(False)
        Me.FrameImage.PerformLayout()
        CType(Me.LineColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameImageSize.ResumeLayout(False)
        Me.FrameImageSize.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Picture5 As System.Windows.Forms.PictureBox
    Public WithEvents OptMarkerWithDirection As System.Windows.Forms.RadioButton
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents OptIMage As System.Windows.Forms.RadioButton
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents OptMarkerWithoutDirection As System.Windows.Forms.RadioButton
    Friend WithEvents FrameMarker As System.Windows.Forms.GroupBox
    Public WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Public WithEvents OptOnlyMarker As System.Windows.Forms.RadioButton
    Public WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Public WithEvents OptMarkerWithFileName As System.Windows.Forms.RadioButton
    Public WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Public WithEvents OptMarkerWithNo As System.Windows.Forms.RadioButton
    Friend WithEvents FrameMarkerSize As System.Windows.Forms.GroupBox
    Public WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Public WithEvents OptMarkerSmall As System.Windows.Forms.RadioButton
    Public WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Public WithEvents OptMarkerLarge As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PicImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FrameImage As System.Windows.Forms.GroupBox
    Public WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Public WithEvents OptImageWithoutBorder As System.Windows.Forms.RadioButton
    Public WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Public WithEvents OptImageWithBorder As System.Windows.Forms.RadioButton
    Friend WithEvents FrameImageSize As System.Windows.Forms.GroupBox
    Friend WithEvents btnOuterColorSetting As System.Windows.Forms.Button
    Friend WithEvents LineColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ObjBackColor As System.Windows.Forms.ComboBox
    Friend WithEvents CheckShowExtention As System.Windows.Forms.CheckBox
    Public WithEvents OptImageLarge As System.Windows.Forms.RadioButton
    Public WithEvents OptImageMedium As System.Windows.Forms.RadioButton
    Public WithEvents OptImageSmall As System.Windows.Forms.RadioButton
    Public WithEvents OptImageSuperLarge As System.Windows.Forms.RadioButton
    Public WithEvents OptImageLargeLarge As System.Windows.Forms.RadioButton
End Class
