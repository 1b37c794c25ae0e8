<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPicOverWrite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPicOverWrite))
        Me.btnOverWrite = New System.Windows.Forms.Button
        Me.btnNo = New System.Windows.Forms.Button
        Me.btnAllOverWrite = New System.Windows.Forms.Button
        Me.btnAllNo = New System.Windows.Forms.Button
        Me.lblPath = New System.Windows.Forms.Label
        Me.SrcPic = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SrcFileSize = New System.Windows.Forms.Label
        Me.SrcFileLastWriteTime = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.DestFileLastWriteTime = New System.Windows.Forms.Label
        Me.DestFileSize = New System.Windows.Forms.Label
        Me.DestPic = New System.Windows.Forms.PictureBox
        Me.btnAllOtherName = New System.Windows.Forms.Button
        CType(Me.SrcPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DestPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOverWrite
        '
        Me.btnOverWrite.BackColor = System.Drawing.Color.White
        Me.btnOverWrite.Location = New System.Drawing.Point(258, 209)
        Me.btnOverWrite.Name = "btnOverWrite"
        Me.btnOverWrite.Size = New System.Drawing.Size(95, 23)
        Me.btnOverWrite.TabIndex = 0
        Me.btnOverWrite.Text = "はい(&Y)"
        Me.btnOverWrite.UseVisualStyleBackColor = False
        '
        'btnNo
        '
        Me.btnNo.BackColor = System.Drawing.Color.White
        Me.btnNo.Location = New System.Drawing.Point(363, 209)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(95, 23)
        Me.btnNo.TabIndex = 1
        Me.btnNo.Text = "いいえ(&N)"
        Me.btnNo.UseVisualStyleBackColor = False
        '
        'btnAllOverWrite
        '
        Me.btnAllOverWrite.BackColor = System.Drawing.Color.White
        Me.btnAllOverWrite.Location = New System.Drawing.Point(258, 238)
        Me.btnAllOverWrite.Name = "btnAllOverWrite"
        Me.btnAllOverWrite.Size = New System.Drawing.Size(95, 23)
        Me.btnAllOverWrite.TabIndex = 2
        Me.btnAllOverWrite.Text = "すべて上書き(&A)"
        Me.btnAllOverWrite.UseVisualStyleBackColor = False
        '
        'btnAllNo
        '
        Me.btnAllNo.BackColor = System.Drawing.Color.White
        Me.btnAllNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAllNo.Location = New System.Drawing.Point(363, 238)
        Me.btnAllNo.Name = "btnAllNo"
        Me.btnAllNo.Size = New System.Drawing.Size(95, 23)
        Me.btnAllNo.TabIndex = 3
        Me.btnAllNo.Text = "すべていいえ(&B)"
        Me.btnAllNo.UseVisualStyleBackColor = False
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(23, 17)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(411, 40)
        Me.lblPath.TabIndex = 4
        Me.lblPath.Text = "あ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "あ"
        '
        'SrcPic
        '
        Me.SrcPic.Location = New System.Drawing.Point(52, 90)
        Me.SrcPic.Name = "SrcPic"
        Me.SrcPic.Size = New System.Drawing.Size(32, 32)
        Me.SrcPic.TabIndex = 5
        Me.SrcPic.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(44, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "現在のファイル"
        '
        'SrcFileSize
        '
        Me.SrcFileSize.AutoSize = True
        Me.SrcFileSize.Location = New System.Drawing.Point(99, 90)
        Me.SrcFileSize.Name = "SrcFileSize"
        Me.SrcFileSize.Size = New System.Drawing.Size(40, 12)
        Me.SrcFileSize.TabIndex = 8
        Me.SrcFileSize.Text = "サイズ："
        '
        'SrcFileLastWriteTime
        '
        Me.SrcFileLastWriteTime.AutoSize = True
        Me.SrcFileLastWriteTime.Location = New System.Drawing.Point(99, 110)
        Me.SrcFileLastWriteTime.Name = "SrcFileLastWriteTime"
        Me.SrcFileLastWriteTime.Size = New System.Drawing.Size(59, 12)
        Me.SrcFileLastWriteTime.TabIndex = 9
        Me.SrcFileLastWriteTime.Text = "更新日時："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(162, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "に次のファイルを上書きしますか？"
        '
        'DestFileLastWriteTime
        '
        Me.DestFileLastWriteTime.AutoSize = True
        Me.DestFileLastWriteTime.Location = New System.Drawing.Point(99, 177)
        Me.DestFileLastWriteTime.Name = "DestFileLastWriteTime"
        Me.DestFileLastWriteTime.Size = New System.Drawing.Size(59, 12)
        Me.DestFileLastWriteTime.TabIndex = 13
        Me.DestFileLastWriteTime.Text = "更新日時："
        '
        'DestFileSize
        '
        Me.DestFileSize.AutoSize = True
        Me.DestFileSize.Location = New System.Drawing.Point(99, 157)
        Me.DestFileSize.Name = "DestFileSize"
        Me.DestFileSize.Size = New System.Drawing.Size(40, 12)
        Me.DestFileSize.TabIndex = 12
        Me.DestFileSize.Text = "サイズ："
        '
        'DestPic
        '
        Me.DestPic.Location = New System.Drawing.Point(52, 157)
        Me.DestPic.Name = "DestPic"
        Me.DestPic.Size = New System.Drawing.Size(32, 32)
        Me.DestPic.TabIndex = 11
        Me.DestPic.TabStop = False
        '
        'btnAllOtherName
        '
        Me.btnAllOtherName.BackColor = System.Drawing.Color.White
        Me.btnAllOtherName.Location = New System.Drawing.Point(363, 267)
        Me.btnAllOtherName.Name = "btnAllOtherName"
        Me.btnAllOtherName.Size = New System.Drawing.Size(95, 23)
        Me.btnAllOtherName.TabIndex = 14
        Me.btnAllOtherName.Text = "すべて別名(&C)"
        Me.btnAllOtherName.UseVisualStyleBackColor = False
        '
        'frmPicOverWrite
        '
        Me.AcceptButton = Me.btnOverWrite
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAllNo
        Me.ClientSize = New System.Drawing.Size(470, 296)
        Me.Controls.Add(Me.btnAllOtherName)
        Me.Controls.Add(Me.DestFileLastWriteTime)
        Me.Controls.Add(Me.DestFileSize)
        Me.Controls.Add(Me.DestPic)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SrcFileLastWriteTime)
        Me.Controls.Add(Me.SrcFileSize)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SrcPic)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.btnAllNo)
        Me.Controls.Add(Me.btnAllOverWrite)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnOverWrite)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPicOverWrite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "上書きの確認"
        CType(Me.SrcPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DestPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOverWrite As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents btnAllOverWrite As System.Windows.Forms.Button
    Friend WithEvents btnAllNo As System.Windows.Forms.Button
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents SrcPic As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SrcFileSize As System.Windows.Forms.Label
    Friend WithEvents SrcFileLastWriteTime As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DestFileLastWriteTime As System.Windows.Forms.Label
    Friend WithEvents DestFileSize As System.Windows.Forms.Label
    Friend WithEvents DestPic As System.Windows.Forms.PictureBox
    Friend WithEvents btnAllOtherName As System.Windows.Forms.Button
End Class
