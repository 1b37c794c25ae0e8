<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJPEGOption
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJPEGOption))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.SaveQualityUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.ComboSubSampling = New System.Windows.Forms.ComboBox()
        Me.CheckExifThumbnail = New System.Windows.Forms.CheckBox()
        Me.CheckExif = New System.Windows.Forms.CheckBox()
        Me.PictureBox20 = New System.Windows.Forms.PictureBox()
        Me.CheckJPEGProgressive = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SaveQualityUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(561, 128)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 85
        Me.btnOK.Text = "    OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(485, 128)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 86
        Me.btnCancel.Text = "    Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CheckJPEGProgressive)
        Me.GroupBox2.Controls.Add(Me.Label37)
        Me.GroupBox2.Controls.Add(Me.SaveQualityUpDown)
        Me.GroupBox2.Controls.Add(Me.Label38)
        Me.GroupBox2.Controls.Add(Me.Label39)
        Me.GroupBox2.Controls.Add(Me.ComboSubSampling)
        Me.GroupBox2.Controls.Add(Me.CheckExifThumbnail)
        Me.GroupBox2.Controls.Add(Me.CheckExif)
        Me.GroupBox2.Controls.Add(Me.PictureBox20)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(22, 22)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(609, 97)
        Me.GroupBox2.TabIndex = 93
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "     JPEG画像保存時の設定"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(472, 26)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(11, 12)
        Me.Label37.TabIndex = 76
        Me.Label37.Text = "%"
        '
        'SaveQualityUpDown
        '
        Me.SaveQualityUpDown.Location = New System.Drawing.Point(416, 20)
        Me.SaveQualityUpDown.Name = "SaveQualityUpDown"
        Me.SaveQualityUpDown.Size = New System.Drawing.Size(50, 19)
        Me.SaveQualityUpDown.TabIndex = 73
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(285, 23)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(77, 12)
        Me.Label38.TabIndex = 72
        Me.Label38.Text = "保存画質設定"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(285, 48)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(127, 12)
        Me.Label39.TabIndex = 71
        Me.Label39.Text = "サブサンプリング比設定"
        '
        'ComboSubSampling
        '
        Me.ComboSubSampling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSubSampling.FormattingEnabled = True
        Me.ComboSubSampling.Location = New System.Drawing.Point(416, 46)
        Me.ComboSubSampling.Name = "ComboSubSampling"
        Me.ComboSubSampling.Size = New System.Drawing.Size(170, 20)
        Me.ComboSubSampling.TabIndex = 68
        '
        'CheckExifThumbnail
        '
        Me.CheckExifThumbnail.AutoSize = True
        Me.CheckExifThumbnail.BackColor = System.Drawing.SystemColors.Control
        Me.CheckExifThumbnail.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckExifThumbnail.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckExifThumbnail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckExifThumbnail.Location = New System.Drawing.Point(10, 46)
        Me.CheckExifThumbnail.Name = "CheckExifThumbnail"
        Me.CheckExifThumbnail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckExifThumbnail.Size = New System.Drawing.Size(216, 16)
        Me.CheckExifThumbnail.TabIndex = 53
        Me.CheckExifThumbnail.Text = "Exif情報にサムネイル画像を付加する"
        Me.CheckExifThumbnail.UseVisualStyleBackColor = False
        '
        'CheckExif
        '
        Me.CheckExif.AutoSize = True
        Me.CheckExif.BackColor = System.Drawing.SystemColors.Control
        Me.CheckExif.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckExif.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckExif.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckExif.Location = New System.Drawing.Point(10, 22)
        Me.CheckExif.Name = "CheckExif"
        Me.CheckExif.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckExif.Size = New System.Drawing.Size(195, 16)
        Me.CheckExif.TabIndex = 52
        Me.CheckExif.Text = "画像保存時にExif情報を付加する"
        Me.CheckExif.UseVisualStyleBackColor = False
        '
        'PictureBox20
        '
        Me.PictureBox20.Image = CType(resources.GetObject("PictureBox20.Image"), System.Drawing.Image)
        Me.PictureBox20.Location = New System.Drawing.Point(8, 0)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox20.TabIndex = 79
        Me.PictureBox20.TabStop = False
        '
        'CheckJPEGProgressive
        '
        Me.CheckJPEGProgressive.AutoSize = True
        Me.CheckJPEGProgressive.BackColor = System.Drawing.SystemColors.Control
        Me.CheckJPEGProgressive.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckJPEGProgressive.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckJPEGProgressive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckJPEGProgressive.Location = New System.Drawing.Point(10, 70)
        Me.CheckJPEGProgressive.Name = "CheckJPEGProgressive"
        Me.CheckJPEGProgressive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckJPEGProgressive.Size = New System.Drawing.Size(126, 16)
        Me.CheckJPEGProgressive.TabIndex = 83
        Me.CheckJPEGProgressive.Text = "プログレッシブJPEG"
        Me.CheckJPEGProgressive.UseVisualStyleBackColor = False
        '
        'frmJPEGOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 171)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmJPEGOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "JPEGオプション"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.SaveQualityUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents SaveQualityUpDown As System.Windows.Forms.NumericUpDown
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents ComboSubSampling As System.Windows.Forms.ComboBox
    Public WithEvents CheckExifThumbnail As System.Windows.Forms.CheckBox
    Public WithEvents CheckExif As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    Public WithEvents CheckJPEGProgressive As System.Windows.Forms.CheckBox
End Class
