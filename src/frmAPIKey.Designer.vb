<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAPIKey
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAPIKey = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptUserKey = New System.Windows.Forms.RadioButton
        Me.OptDefaultAPIKey = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(35, 133)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(418, 43)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "注1) GoogleMapが表示されない場合は、ユーザー側でAPIキーを指定してみて下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "注2)APIキーを指定した場合、キーが間違ってい" & _
            "るとGoogleMapが正しく表示されませんのでご注意下さい。"
        '
        'txtAPIKey
        '
        Me.txtAPIKey.Location = New System.Drawing.Point(81, 73)
        Me.txtAPIKey.Name = "txtAPIKey"
        Me.txtAPIKey.Size = New System.Drawing.Size(332, 19)
        Me.txtAPIKey.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "APIキー："
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(472, 144)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(69, 25)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(472, 113)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptUserKey)
        Me.GroupBox1.Controls.Add(Me.OptDefaultAPIKey)
        Me.GroupBox1.Controls.Add(Me.txtAPIKey)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(425, 107)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "APIキー"
        '
        'OptUserKey
        '
        Me.OptUserKey.AutoSize = True
        Me.OptUserKey.Location = New System.Drawing.Point(21, 49)
        Me.OptUserKey.Name = "OptUserKey"
        Me.OptUserKey.Size = New System.Drawing.Size(185, 16)
        Me.OptUserKey.TabIndex = 4
        Me.OptUserKey.Text = "ユーザー側でAPIキーの指定をする"
        Me.OptUserKey.UseVisualStyleBackColor = True
        '
        'OptDefaultAPIKey
        '
        Me.OptDefaultAPIKey.AutoSize = True
        Me.OptDefaultAPIKey.Checked = True
        Me.OptDefaultAPIKey.Location = New System.Drawing.Point(22, 21)
        Me.OptDefaultAPIKey.Name = "OptDefaultAPIKey"
        Me.OptDefaultAPIKey.Size = New System.Drawing.Size(326, 16)
        Me.OptDefaultAPIKey.TabIndex = 3
        Me.OptDefaultAPIKey.TabStop = True
        Me.OptDefaultAPIKey.Text = "ソフトに組み込み済みのAPIキーを使用する(通常はこちらを選択)"
        Me.OptDefaultAPIKey.UseVisualStyleBackColor = True
        '
        'frmAPIKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 181)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAPIKey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "APIキーの設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAPIKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptUserKey As System.Windows.Forms.RadioButton
    Friend WithEvents OptDefaultAPIKey As System.Windows.Forms.RadioButton
End Class
