<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMakeGPSThumbNail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMakeGPSThumbNail))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnDemo = New System.Windows.Forms.Button()
        Me.btnPurchase = New System.Windows.Forms.Button()
        Me.btnWhatMapgetPro = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboGroup = New System.Windows.Forms.ComboBox()
        Me.OptAlbum = New System.Windows.Forms.RadioButton()
        Me.OptThumbNail = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckGPSInfo = New System.Windows.Forms.CheckBox()
        Me.OptAllPic = New System.Windows.Forms.RadioButton()
        Me.OptSelectedPic = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblPicNum = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelMessage = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(570, 72)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ItemSize = New System.Drawing.Size(200, 20)
        Me.TabControl1.Location = New System.Drawing.Point(19, 104)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(630, 400)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(622, 372)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "背景地図がCAD図の場合"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(532, 329)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.PictureBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(622, 372)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "背景地図が国土地理院地図の場合"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(15, 11)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(590, 350)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnDemo)
        Me.GroupBox1.Controls.Add(Me.btnPurchase)
        Me.GroupBox1.Controls.Add(Me.btnWhatMapgetPro)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(664, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(157, 108)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mapget Proについて"
        '
        'btnDemo
        '
        Me.btnDemo.BackColor = System.Drawing.Color.White
        Me.btnDemo.Image = CType(resources.GetObject("btnDemo.Image"), System.Drawing.Image)
        Me.btnDemo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDemo.Location = New System.Drawing.Point(27, 47)
        Me.btnDemo.Name = "btnDemo"
        Me.btnDemo.Size = New System.Drawing.Size(103, 25)
        Me.btnDemo.TabIndex = 30
        Me.btnDemo.Text = "   デモムービー"
        Me.btnDemo.UseVisualStyleBackColor = False
        '
        'btnPurchase
        '
        Me.btnPurchase.BackColor = System.Drawing.Color.White
        Me.btnPurchase.Location = New System.Drawing.Point(27, 76)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.Size = New System.Drawing.Size(103, 25)
        Me.btnPurchase.TabIndex = 1
        Me.btnPurchase.Text = "購入申込"
        Me.btnPurchase.UseVisualStyleBackColor = False
        '
        'btnWhatMapgetPro
        '
        Me.btnWhatMapgetPro.BackColor = System.Drawing.Color.White
        Me.btnWhatMapgetPro.Image = CType(resources.GetObject("btnWhatMapgetPro.Image"), System.Drawing.Image)
        Me.btnWhatMapgetPro.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnWhatMapgetPro.Location = New System.Drawing.Point(27, 18)
        Me.btnWhatMapgetPro.Name = "btnWhatMapgetPro"
        Me.btnWhatMapgetPro.Size = New System.Drawing.Size(103, 25)
        Me.btnWhatMapgetPro.TabIndex = 0
        Me.btnWhatMapgetPro.Text = "Mapget Proとは"
        Me.btnWhatMapgetPro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWhatMapgetPro.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboGroup)
        Me.GroupBox2.Controls.Add(Me.OptAlbum)
        Me.GroupBox2.Controls.Add(Me.OptThumbNail)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(664, 142)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(157, 98)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "対象写真"
        '
        'ComboGroup
        '
        Me.ComboGroup.FormattingEnabled = True
        Me.ComboGroup.Location = New System.Drawing.Point(53, 67)
        Me.ComboGroup.Name = "ComboGroup"
        Me.ComboGroup.Size = New System.Drawing.Size(78, 20)
        Me.ComboGroup.TabIndex = 2
        '
        'OptAlbum
        '
        Me.OptAlbum.AutoSize = True
        Me.OptAlbum.Location = New System.Drawing.Point(13, 48)
        Me.OptAlbum.Name = "OptAlbum"
        Me.OptAlbum.Size = New System.Drawing.Size(74, 16)
        Me.OptAlbum.TabIndex = 1
        Me.OptAlbum.TabStop = True
        Me.OptAlbum.Text = "アルバム欄"
        Me.OptAlbum.UseVisualStyleBackColor = True
        '
        'OptThumbNail
        '
        Me.OptThumbNail.AutoSize = True
        Me.OptThumbNail.Location = New System.Drawing.Point(13, 24)
        Me.OptThumbNail.Name = "OptThumbNail"
        Me.OptThumbNail.Size = New System.Drawing.Size(84, 16)
        Me.OptThumbNail.TabIndex = 0
        Me.OptThumbNail.TabStop = True
        Me.OptThumbNail.Text = "サムネイル欄"
        Me.OptThumbNail.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckGPSInfo)
        Me.GroupBox3.Controls.Add(Me.OptAllPic)
        Me.GroupBox3.Controls.Add(Me.OptSelectedPic)
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox3.Location = New System.Drawing.Point(664, 254)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(157, 105)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "対象の絞込み"
        '
        'CheckGPSInfo
        '
        Me.CheckGPSInfo.AutoSize = True
        Me.CheckGPSInfo.Checked = True
        Me.CheckGPSInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckGPSInfo.Location = New System.Drawing.Point(13, 71)
        Me.CheckGPSInfo.Name = "CheckGPSInfo"
        Me.CheckGPSInfo.Size = New System.Drawing.Size(124, 28)
        Me.CheckGPSInfo.TabIndex = 3
        Me.CheckGPSInfo.Text = "GPS情報のない写真" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "も対象とする"
        Me.CheckGPSInfo.UseVisualStyleBackColor = True
        '
        'OptAllPic
        '
        Me.OptAllPic.AutoSize = True
        Me.OptAllPic.Checked = True
        Me.OptAllPic.Location = New System.Drawing.Point(13, 20)
        Me.OptAllPic.Name = "OptAllPic"
        Me.OptAllPic.Size = New System.Drawing.Size(59, 16)
        Me.OptAllPic.TabIndex = 2
        Me.OptAllPic.TabStop = True
        Me.OptAllPic.Text = "全写真"
        Me.OptAllPic.UseVisualStyleBackColor = True
        '
        'OptSelectedPic
        '
        Me.OptSelectedPic.AutoSize = True
        Me.OptSelectedPic.Location = New System.Drawing.Point(13, 44)
        Me.OptSelectedPic.Name = "OptSelectedPic"
        Me.OptSelectedPic.Size = New System.Drawing.Size(71, 16)
        Me.OptSelectedPic.TabIndex = 1
        Me.OptSelectedPic.Text = "選択写真"
        Me.OptSelectedPic.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblPicNum)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(664, 373)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(157, 60)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "GPS情報付写真枚数"
        '
        'lblPicNum
        '
        Me.lblPicNum.Location = New System.Drawing.Point(30, 21)
        Me.lblPicNum.Name = "lblPicNum"
        Me.lblPicNum.Size = New System.Drawing.Size(64, 25)
        Me.lblPicNum.TabIndex = 0
        Me.lblPicNum.Text = "-----"
        Me.lblPicNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.White
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNext.Location = New System.Drawing.Point(751, 474)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNext.Size = New System.Drawing.Size(70, 30)
        Me.btnNext.TabIndex = 20
        Me.btnNext.Text = "次へ"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(675, 474)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 533)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(835, 22)
        Me.StatusStrip1.TabIndex = 21
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(700, 16)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(664, 440)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 24)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "本機能は、GPS写真" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "が1枚以上必要です。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(278, 514)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 12)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "撮影位置図の作成例"
        '
        'PanelMessage
        '
        Me.PanelMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelMessage.Controls.Add(Me.lblMessage)
        Me.PanelMessage.Location = New System.Drawing.Point(316, 12)
        Me.PanelMessage.Name = "PanelMessage"
        Me.PanelMessage.Size = New System.Drawing.Size(217, 80)
        Me.PanelMessage.TabIndex = 24
        Me.PanelMessage.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(48, 35)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(116, 12)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "GPS情報検索中・・・"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMakeGPSThumbNail
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(835, 555)
        Me.Controls.Add(Me.PanelMessage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakeGPSThumbNail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "撮影位置図の自動作成"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelMessage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents btnWhatMapgetPro As System.Windows.Forms.Button
    Friend WithEvents OptAlbum As System.Windows.Forms.RadioButton
    Friend WithEvents OptThumbNail As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptSelectedPic As System.Windows.Forms.RadioButton
    Friend WithEvents lblPicNum As System.Windows.Forms.Label
    Public WithEvents btnNext As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ComboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelMessage As System.Windows.Forms.Panel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnDemo As System.Windows.Forms.Button
    Friend WithEvents CheckGPSInfo As System.Windows.Forms.CheckBox
End Class
