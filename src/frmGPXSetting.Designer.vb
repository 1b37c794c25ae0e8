<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPXSetting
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

    'メモ:  以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPXSetting))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblGPXFilePath = New System.Windows.Forms.Label()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ObjTrackLineWeight = New System.Windows.Forms.ComboBox()
        Me.PanelTrackLineColor = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblTrackOrRoot = New System.Windows.Forms.Label()
        Me.ImageListLineWeight = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListPenStyle = New System.Windows.Forms.ImageList(Me.components)
        Me.lblWayPoint = New System.Windows.Forms.Label()
        Me.CheckLineShow = New System.Windows.Forms.CheckBox()
        Me.CheckWayPointShow = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckLabelTextShow = New System.Windows.Forms.CheckBox()
        Me.CheckLabelBackColorShow = New System.Windows.Forms.CheckBox()
        Me.CheckStartPointShow = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PanelBrush = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageListPinMarker = New System.Windows.Forms.ImageList(Me.components)
        Me.ObjWayPointBackColor = New System.Windows.Forms.ComboBox()
        Me.txtStartPoint = New System.Windows.Forms.TextBox()
        Me.txtEndPoint = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptGPSLine = New System.Windows.Forms.RadioButton()
        Me.OptGPX = New System.Windows.Forms.RadioButton()
        Me.ObjTrackLineColor = New Sky_eye.ComboBoxEx()
        Me.CheckGPXGPSLineBringToFront = New System.Windows.Forms.CheckBox()
        Me.CheckShowCircle = New System.Windows.Forms.CheckBox()
        Me.PanelCircleColor = New System.Windows.Forms.Panel()
        Me.ObjCircleColor = New Sky_eye.ComboBoxEx()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OptGoogle_Map = New System.Windows.Forms.RadioButton()
        Me.OptDensiMap = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(453, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "地図上に表示する移動経路の設定方法ならびに書式等を設定し、「OK」ボタンを押して下さい。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "■GPXファイルの指定(*.gpx)"
        '
        'lblGPXFilePath
        '
        Me.lblGPXFilePath.BackColor = System.Drawing.Color.White
        Me.lblGPXFilePath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGPXFilePath.Location = New System.Drawing.Point(54, 111)
        Me.lblGPXFilePath.Name = "lblGPXFilePath"
        Me.lblGPXFilePath.Size = New System.Drawing.Size(524, 42)
        Me.lblGPXFilePath.TabIndex = 2
        '
        'btnRef
        '
        Me.btnRef.BackColor = System.Drawing.Color.White
        Me.btnRef.Location = New System.Drawing.Point(592, 111)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(49, 25)
        Me.btnRef.TabIndex = 3
        Me.btnRef.Text = "参照"
        Me.btnRef.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "■経路の起終点"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(53, 188)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 12)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "始点："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(53, 228)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 12)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "終点："
        '
        'ObjTrackLineWeight
        '
        Me.ObjTrackLineWeight.BackColor = System.Drawing.SystemColors.Window
        Me.ObjTrackLineWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjTrackLineWeight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ObjTrackLineWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjTrackLineWeight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ObjTrackLineWeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjTrackLineWeight.Location = New System.Drawing.Point(257, 285)
        Me.ObjTrackLineWeight.Name = "ObjTrackLineWeight"
        Me.ObjTrackLineWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjTrackLineWeight.Size = New System.Drawing.Size(120, 20)
        Me.ObjTrackLineWeight.TabIndex = 119
        '
        'PanelTrackLineColor
        '
        Me.PanelTrackLineColor.BackColor = System.Drawing.Color.White
        Me.PanelTrackLineColor.Location = New System.Drawing.Point(100, 285)
        Me.PanelTrackLineColor.Name = "PanelTrackLineColor"
        Me.PanelTrackLineColor.Size = New System.Drawing.Size(78, 17)
        Me.PanelTrackLineColor.TabIndex = 117
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(216, 288)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(35, 12)
        Me.Label13.TabIndex = 115
        Me.Label13.Text = "線幅："
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(59, 288)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 12)
        Me.Label11.TabIndex = 114
        Me.Label11.Text = "線色："
        '
        'lblTrackOrRoot
        '
        Me.lblTrackOrRoot.AutoSize = True
        Me.lblTrackOrRoot.Location = New System.Drawing.Point(29, 265)
        Me.lblTrackOrRoot.Name = "lblTrackOrRoot"
        Me.lblTrackOrRoot.Size = New System.Drawing.Size(138, 12)
        Me.lblTrackOrRoot.TabIndex = 121
        Me.lblTrackOrRoot.Text = "■トラック(経路)の書式設定"
        '
        'ImageListLineWeight
        '
        Me.ImageListLineWeight.ImageStream = CType(resources.GetObject("ImageListLineWeight.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLineWeight.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListLineWeight.Images.SetKeyName(0, "line1.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(1, "line2.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(2, "line3.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(3, "line4.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(4, "line5.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(5, "line6.bmp")
        Me.ImageListLineWeight.Images.SetKeyName(6, "line7.bmp")
        '
        'ImageListPenStyle
        '
        Me.ImageListPenStyle.ImageStream = CType(resources.GetObject("ImageListPenStyle.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPenStyle.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPenStyle.Images.SetKeyName(0, "実線.bmp")
        Me.ImageListPenStyle.Images.SetKeyName(1, "点線.bmp")
        Me.ImageListPenStyle.Images.SetKeyName(2, "破線.bmp")
        Me.ImageListPenStyle.Images.SetKeyName(3, "一点鎖線.bmp")
        '
        'lblWayPoint
        '
        Me.lblWayPoint.AutoSize = True
        Me.lblWayPoint.Location = New System.Drawing.Point(29, 344)
        Me.lblWayPoint.Name = "lblWayPoint"
        Me.lblWayPoint.Size = New System.Drawing.Size(78, 12)
        Me.lblWayPoint.TabIndex = 122
        Me.lblWayPoint.Text = "■ウェイポイント"
        '
        'CheckLineShow
        '
        Me.CheckLineShow.AutoSize = True
        Me.CheckLineShow.Location = New System.Drawing.Point(61, 316)
        Me.CheckLineShow.Name = "CheckLineShow"
        Me.CheckLineShow.Size = New System.Drawing.Size(74, 16)
        Me.CheckLineShow.TabIndex = 123
        Me.CheckLineShow.Text = "ライン表示"
        Me.CheckLineShow.UseVisualStyleBackColor = True
        '
        'CheckWayPointShow
        '
        Me.CheckWayPointShow.AutoSize = True
        Me.CheckWayPointShow.Location = New System.Drawing.Point(59, 367)
        Me.CheckWayPointShow.Name = "CheckWayPointShow"
        Me.CheckWayPointShow.Size = New System.Drawing.Size(119, 16)
        Me.CheckWayPointShow.TabIndex = 124
        Me.CheckWayPointShow.Text = "ポイント表示(マーク)"
        Me.CheckWayPointShow.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(186, 368)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 12)
        Me.Label12.TabIndex = 125
        Me.Label12.Text = "ポイントの背景色："
        '
        'CheckLabelTextShow
        '
        Me.CheckLabelTextShow.AutoSize = True
        Me.CheckLabelTextShow.Location = New System.Drawing.Point(59, 392)
        Me.CheckLabelTextShow.Name = "CheckLabelTextShow"
        Me.CheckLabelTextShow.Size = New System.Drawing.Size(76, 16)
        Me.CheckLabelTextShow.TabIndex = 128
        Me.CheckLabelTextShow.Text = "ラベル表示"
        Me.CheckLabelTextShow.UseVisualStyleBackColor = True
        '
        'CheckLabelBackColorShow
        '
        Me.CheckLabelBackColorShow.AutoSize = True
        Me.CheckLabelBackColorShow.Location = New System.Drawing.Point(141, 392)
        Me.CheckLabelBackColorShow.Name = "CheckLabelBackColorShow"
        Me.CheckLabelBackColorShow.Size = New System.Drawing.Size(76, 16)
        Me.CheckLabelBackColorShow.TabIndex = 129
        Me.CheckLabelBackColorShow.Text = "ラベル背景"
        Me.CheckLabelBackColorShow.UseVisualStyleBackColor = True
        '
        'CheckStartPointShow
        '
        Me.CheckStartPointShow.AutoSize = True
        Me.CheckStartPointShow.Location = New System.Drawing.Point(141, 316)
        Me.CheckStartPointShow.Name = "CheckStartPointShow"
        Me.CheckStartPointShow.Size = New System.Drawing.Size(72, 16)
        Me.CheckStartPointShow.TabIndex = 130
        Me.CheckStartPointShow.Text = "始点表示"
        Me.CheckStartPointShow.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(574, 413)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 30)
        Me.btnOK.TabIndex = 132
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(503, 413)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 30)
        Me.btnCancel.TabIndex = 131
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'PanelBrush
        '
        Me.PanelBrush.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBrush.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelBrush.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PanelBrush.Location = New System.Drawing.Point(128, 350)
        Me.PanelBrush.Name = "PanelBrush"
        Me.PanelBrush.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelBrush.Size = New System.Drawing.Size(113, 97)
        Me.PanelBrush.TabIndex = 133
        Me.PanelBrush.TabStop = True
        Me.PanelBrush.Visible = False
        '
        'ImageListPinMarker
        '
        Me.ImageListPinMarker.ImageStream = CType(resources.GetObject("ImageListPinMarker.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPinMarker.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPinMarker.Images.SetKeyName(0, "red-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(1, "pink-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(2, "yellow-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(3, "orange-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(4, "ltblue-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(5, "blue-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(6, "green-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(7, "purple-dot.png")
        Me.ImageListPinMarker.Images.SetKeyName(8, "gray2-dot.png")
        '
        'ObjWayPointBackColor
        '
        Me.ObjWayPointBackColor.BackColor = System.Drawing.SystemColors.Window
        Me.ObjWayPointBackColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.ObjWayPointBackColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ObjWayPointBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ObjWayPointBackColor.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ObjWayPointBackColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ObjWayPointBackColor.Location = New System.Drawing.Point(285, 365)
        Me.ObjWayPointBackColor.Name = "ObjWayPointBackColor"
        Me.ObjWayPointBackColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ObjWayPointBackColor.Size = New System.Drawing.Size(99, 20)
        Me.ObjWayPointBackColor.TabIndex = 134
        '
        'txtStartPoint
        '
        Me.txtStartPoint.Location = New System.Drawing.Point(105, 184)
        Me.txtStartPoint.Multiline = True
        Me.txtStartPoint.Name = "txtStartPoint"
        Me.txtStartPoint.ReadOnly = True
        Me.txtStartPoint.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtStartPoint.Size = New System.Drawing.Size(388, 35)
        Me.txtStartPoint.TabIndex = 140
        '
        'txtEndPoint
        '
        Me.txtEndPoint.Location = New System.Drawing.Point(105, 224)
        Me.txtEndPoint.Multiline = True
        Me.txtEndPoint.Name = "txtEndPoint"
        Me.txtEndPoint.ReadOnly = True
        Me.txtEndPoint.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEndPoint.Size = New System.Drawing.Size(388, 35)
        Me.txtEndPoint.TabIndex = 141
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptGPSLine)
        Me.GroupBox1.Controls.Add(Me.OptGPX)
        Me.GroupBox1.Location = New System.Drawing.Point(31, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(608, 45)
        Me.GroupBox1.TabIndex = 142
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "■移動経路の設定方法"
        '
        'OptGPSLine
        '
        Me.OptGPSLine.AutoSize = True
        Me.OptGPSLine.Location = New System.Drawing.Point(239, 18)
        Me.OptGPSLine.Name = "OptGPSLine"
        Me.OptGPSLine.Size = New System.Drawing.Size(256, 16)
        Me.OptGPSLine.TabIndex = 1
        Me.OptGPSLine.TabStop = True
        Me.OptGPSLine.Text = "撮影地点を撮影順に結線する(GPXファイル不要)"
        Me.OptGPSLine.UseVisualStyleBackColor = True
        '
        'OptGPX
        '
        Me.OptGPX.AutoSize = True
        Me.OptGPX.Checked = True
        Me.OptGPX.Location = New System.Drawing.Point(30, 18)
        Me.OptGPX.Name = "OptGPX"
        Me.OptGPX.Size = New System.Drawing.Size(180, 16)
        Me.OptGPX.TabIndex = 0
        Me.OptGPX.TabStop = True
        Me.OptGPX.Text = "GPXファイルの指定(通常はこちら)"
        Me.OptGPX.UseVisualStyleBackColor = True
        '
        'ObjTrackLineColor
        '
        Me.ObjTrackLineColor.FormattingEnabled = True
        Me.ObjTrackLineColor.Location = New System.Drawing.Point(100, 285)
        Me.ObjTrackLineColor.Name = "ObjTrackLineColor"
        Me.ObjTrackLineColor.Size = New System.Drawing.Size(99, 20)
        Me.ObjTrackLineColor.TabIndex = 118
        '
        'CheckGPXGPSLineBringToFront
        '
        Me.CheckGPXGPSLineBringToFront.AutoSize = True
        Me.CheckGPXGPSLineBringToFront.Location = New System.Drawing.Point(219, 316)
        Me.CheckGPXGPSLineBringToFront.Name = "CheckGPXGPSLineBringToFront"
        Me.CheckGPXGPSLineBringToFront.Size = New System.Drawing.Size(138, 28)
        Me.CheckGPXGPSLineBringToFront.TabIndex = 143
        Me.CheckGPXGPSLineBringToFront.Text = "マーカーの後方に表示" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(チェックオフで前方表示)"
        Me.CheckGPXGPSLineBringToFront.UseVisualStyleBackColor = True
        '
        'CheckShowCircle
        '
        Me.CheckShowCircle.AutoSize = True
        Me.CheckShowCircle.Location = New System.Drawing.Point(394, 319)
        Me.CheckShowCircle.Name = "CheckShowCircle"
        Me.CheckShowCircle.Size = New System.Drawing.Size(165, 16)
        Me.CheckShowCircle.TabIndex = 144
        Me.CheckShowCircle.Text = "トラックポイント(TP)を表示する"
        Me.CheckShowCircle.UseVisualStyleBackColor = True
        '
        'PanelCircleColor
        '
        Me.PanelCircleColor.BackColor = System.Drawing.Color.White
        Me.PanelCircleColor.Location = New System.Drawing.Point(561, 344)
        Me.PanelCircleColor.Name = "PanelCircleColor"
        Me.PanelCircleColor.Size = New System.Drawing.Size(44, 15)
        Me.PanelCircleColor.TabIndex = 146
        '
        'ObjCircleColor
        '
        Me.ObjCircleColor.FormattingEnabled = True
        Me.ObjCircleColor.Location = New System.Drawing.Point(562, 343)
        Me.ObjCircleColor.Name = "ObjCircleColor"
        Me.ObjCircleColor.Size = New System.Drawing.Size(78, 20)
        Me.ObjCircleColor.TabIndex = 147
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(433, 346)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 12)
        Me.Label3.TabIndex = 145
        Me.Label3.Text = "トラックポイント(TP)の色："
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(561, 303)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(80, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 148
        Me.PictureBox1.TabStop = False
        '
        'OptGoogle_Map
        '
        Me.OptGoogle_Map.AutoSize = True
        Me.OptGoogle_Map.Checked = True
        Me.OptGoogle_Map.Location = New System.Drawing.Point(15, 19)
        Me.OptGoogle_Map.Name = "OptGoogle_Map"
        Me.OptGoogle_Map.Size = New System.Drawing.Size(83, 16)
        Me.OptGoogle_Map.TabIndex = 149
        Me.OptGoogle_Map.TabStop = True
        Me.OptGoogle_Map.Text = "Google Map"
        Me.OptGoogle_Map.UseVisualStyleBackColor = True
        '
        'OptDensiMap
        '
        Me.OptDensiMap.AutoSize = True
        Me.OptDensiMap.Location = New System.Drawing.Point(15, 41)
        Me.OptDensiMap.Name = "OptDensiMap"
        Me.OptDensiMap.Size = New System.Drawing.Size(95, 28)
        Me.OptDensiMap.TabIndex = 150
        Me.OptDensiMap.Text = "地理院地図" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "【国土地理院】"
        Me.OptDensiMap.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptGoogle_Map)
        Me.GroupBox2.Controls.Add(Me.OptDensiMap)
        Me.GroupBox2.Location = New System.Drawing.Point(513, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(126, 75)
        Me.GroupBox2.TabIndex = 151
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "■背景地図の選択"
        '
        'frmGPXSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(657, 452)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PanelCircleColor)
        Me.Controls.Add(Me.ObjCircleColor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckShowCircle)
        Me.Controls.Add(Me.CheckGPXGPSLineBringToFront)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtEndPoint)
        Me.Controls.Add(Me.txtStartPoint)
        Me.Controls.Add(Me.ObjWayPointBackColor)
        Me.Controls.Add(Me.PanelBrush)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.CheckStartPointShow)
        Me.Controls.Add(Me.CheckLabelBackColorShow)
        Me.Controls.Add(Me.CheckLabelTextShow)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CheckWayPointShow)
        Me.Controls.Add(Me.CheckLineShow)
        Me.Controls.Add(Me.lblWayPoint)
        Me.Controls.Add(Me.lblTrackOrRoot)
        Me.Controls.Add(Me.ObjTrackLineWeight)
        Me.Controls.Add(Me.PanelTrackLineColor)
        Me.Controls.Add(Me.ObjTrackLineColor)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.lblGPXFilePath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGPXSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "移動経路の設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblGPXFilePath As System.Windows.Forms.Label
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents ObjTrackLineWeight As System.Windows.Forms.ComboBox
    Friend WithEvents PanelTrackLineColor As System.Windows.Forms.Panel
    Friend WithEvents ObjTrackLineColor As Sky_eye.ComboBoxEx
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblTrackOrRoot As System.Windows.Forms.Label
    Friend WithEvents ImageListLineWeight As System.Windows.Forms.ImageList
    Friend WithEvents ImageListPenStyle As System.Windows.Forms.ImageList
    Friend WithEvents lblWayPoint As System.Windows.Forms.Label
    Friend WithEvents CheckLineShow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckWayPointShow As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckLabelTextShow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLabelBackColorShow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckStartPointShow As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents PanelBrush As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageListPinMarker As System.Windows.Forms.ImageList
    Public WithEvents ObjWayPointBackColor As System.Windows.Forms.ComboBox
    Friend WithEvents txtStartPoint As System.Windows.Forms.TextBox
    Friend WithEvents txtEndPoint As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptGPSLine As System.Windows.Forms.RadioButton
    Friend WithEvents OptGPX As System.Windows.Forms.RadioButton
    Friend WithEvents CheckGPXGPSLineBringToFront As System.Windows.Forms.CheckBox
    Friend WithEvents CheckShowCircle As System.Windows.Forms.CheckBox
    Friend WithEvents PanelCircleColor As System.Windows.Forms.Panel
    Friend WithEvents ObjCircleColor As Sky_eye.ComboBoxEx
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents OptGoogle_Map As System.Windows.Forms.RadioButton
    Friend WithEvents OptDensiMap As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
