<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImageViewSaveComfirm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImageViewSaveComfirm))
        Me.btnSaveAs = New System.Windows.Forms.Button()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnNoSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.PicIcon = New System.Windows.Forms.PictureBox()
        CType(Me.PicIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSaveAs
        '
        Me.btnSaveAs.BackColor = System.Drawing.Color.White
        Me.btnSaveAs.Location = New System.Drawing.Point(318, 30)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(108, 25)
        Me.btnSaveAs.TabIndex = 0
        Me.btnSaveAs.Text = "保存(&S)"
        Me.btnSaveAs.UseVisualStyleBackColor = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(62, 36)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(133, 12)
        Me.lblFileName.TabIndex = 1
        Me.lblFileName.Text = "ファイル名： IMG_0006.JPG"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(62, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "この写真は保存されていません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存しますか？"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(318, 61)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(108, 25)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "上書き(&O)"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnNoSave
        '
        Me.btnNoSave.BackColor = System.Drawing.Color.White
        Me.btnNoSave.Location = New System.Drawing.Point(318, 92)
        Me.btnNoSave.Name = "btnNoSave"
        Me.btnNoSave.Size = New System.Drawing.Size(108, 25)
        Me.btnNoSave.TabIndex = 4
        Me.btnNoSave.Text = "保存しない(&N)"
        Me.btnNoSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(318, 123)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル(&C)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'PicIcon
        '
        Me.PicIcon.BackColor = System.Drawing.SystemColors.Control
        Me.PicIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicIcon.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PicIcon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicIcon.Location = New System.Drawing.Point(12, 16)
        Me.PicIcon.Name = "PicIcon"
        Me.PicIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicIcon.Size = New System.Drawing.Size(32, 32)
        Me.PicIcon.TabIndex = 16
        Me.PicIcon.TabStop = False
        '
        'frmImageViewSaveComfirm
        '
        Me.AcceptButton = Me.btnSaveAs
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(437, 165)
        Me.Controls.Add(Me.PicIcon)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNoSave)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.btnSaveAs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImageViewSaveComfirm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "保存の確認"
        CType(Me.PicIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSaveAs As Button
    Friend WithEvents lblFileName As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents btnNoSave As Button
    Friend WithEvents btnCancel As Button
    Public WithEvents PicIcon As PictureBox
End Class
