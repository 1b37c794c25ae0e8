<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRegFavorite
#Region "Windows Form Disigner generated code "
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
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents txtRegName As System.Windows.Forms.TextBox
	Public WithEvents cmdRef As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblFolderPath As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'注  : 以下のﾌﾟﾛｼｰｼﾞｬはﾌｫｰﾑ ﾃﾞｻﾞｲﾅで必要です。
	'修正するにはﾌｫｰﾑ ﾃﾞｻﾞｲﾅｰ で
	'行" <- Windows Form Designer generated code"を
	'使ってください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.txtRegName = New System.Windows.Forms.TextBox
		Me.cmdRef = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblFolderPath = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.btnUnReg = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.White
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(279, 192)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(70, 30)
		Me.btnCancel.TabIndex = 7
		Me.btnCancel.Text = "   Cancel"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.Color.White
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(355, 192)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(70, 30)
		Me.btnOK.TabIndex = 6
		Me.btnOK.Text = "   OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'txtRegName
		'
		Me.txtRegName.AcceptsReturn = True
		Me.txtRegName.BackColor = System.Drawing.SystemColors.Window
		Me.txtRegName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRegName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtRegName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRegName.Location = New System.Drawing.Point(24, 152)
		Me.txtRegName.MaxLength = 0
		Me.txtRegName.Name = "txtRegName"
		Me.txtRegName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRegName.Size = New System.Drawing.Size(329, 19)
		Me.txtRegName.TabIndex = 5
		'
		'cmdRef
		'
		Me.cmdRef.BackColor = System.Drawing.Color.White
		Me.cmdRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRef.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cmdRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRef.Location = New System.Drawing.Point(359, 80)
		Me.cmdRef.Name = "cmdRef"
		Me.cmdRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRef.Size = New System.Drawing.Size(58, 25)
		Me.cmdRef.TabIndex = 3
		Me.cmdRef.Text = "参照(&R)"
		Me.cmdRef.UseVisualStyleBackColor = False
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 128)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(233, 17)
		Me.Label4.TabIndex = 4
		Me.Label4.Text = "お気に入りフォルダへの登録名(任意文字可)："
		'
		'lblFolderPath
		'
		Me.lblFolderPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.lblFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblFolderPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFolderPath.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblFolderPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFolderPath.Location = New System.Drawing.Point(24, 64)
		Me.lblFolderPath.Name = "lblFolderPath"
		Me.lblFolderPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFolderPath.Size = New System.Drawing.Size(329, 49)
		Me.lblFolderPath.TabIndex = 2
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(81, 17)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "登録フォルダ："
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(417, 33)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "お気に入りフォルダの登録名を設定して下さい(任意文字可)。また登録フォルダを変更する場合は、「参照ボタ" & _
		"ン」を押し、フォルダを再設定して下さい。"
		'
		'btnUnReg
		'
		Me.btnUnReg.BackColor = System.Drawing.Color.White
		Me.btnUnReg.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnUnReg.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnUnReg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnUnReg.Location = New System.Drawing.Point(24, 192)
		Me.btnUnReg.Name = "btnUnReg"
		Me.btnUnReg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnUnReg.Size = New System.Drawing.Size(82, 30)
		Me.btnUnReg.TabIndex = 8
		Me.btnUnReg.Text = "登録解除"
		Me.btnUnReg.UseVisualStyleBackColor = False
		'
		'frmRegFavorite
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(432, 230)
		Me.Controls.Add(Me.btnUnReg)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.txtRegName)
		Me.Controls.Add(Me.cmdRef)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblFolderPath)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRegFavorite"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "登録名・登録フォルダの設定"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents btnUnReg As System.Windows.Forms.Button
#End Region
End Class
