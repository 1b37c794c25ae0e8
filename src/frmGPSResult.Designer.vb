<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSResult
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPSResult))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkGPSMarker = New System.Windows.Forms.CheckBox()
        Me.PicGPSMarker = New System.Windows.Forms.PictureBox()
        CType(Me.PicGPSMarker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(249, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "GPS情報付き写真 10枚/全100枚を選択しました。"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(360, 62)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(70, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkGPSMarker
        '
        Me.chkGPSMarker.AutoSize = True
        Me.chkGPSMarker.Checked = True
        Me.chkGPSMarker.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGPSMarker.Location = New System.Drawing.Point(26, 70)
        Me.chkGPSMarker.Name = "chkGPSMarker"
        Me.chkGPSMarker.Size = New System.Drawing.Size(294, 16)
        Me.chkGPSMarker.TabIndex = 2
        Me.chkGPSMarker.Text = "GPS情報付き写真に「GPS情報付きマーク""   ""」を付ける"
        Me.chkGPSMarker.UseVisualStyleBackColor = True
        '
        'PicGPSMarker
        '
        Me.PicGPSMarker.Image = CType(resources.GetObject("PicGPSMarker.Image"), System.Drawing.Image)
        Me.PicGPSMarker.Location = New System.Drawing.Point(250, 72)
        Me.PicGPSMarker.Name = "PicGPSMarker"
        Me.PicGPSMarker.Size = New System.Drawing.Size(10, 10)
        Me.PicGPSMarker.TabIndex = 3
        Me.PicGPSMarker.TabStop = False
        '
        'frmGPSResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 100)
        Me.Controls.Add(Me.PicGPSMarker)
        Me.Controls.Add(Me.chkGPSMarker)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGPSResult"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GPS情報付き写真の選択"
        CType(Me.PicGPSMarker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents chkGPSMarker As CheckBox
    Friend WithEvents PicGPSMarker As PictureBox
End Class
