<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
#Region "Windows フォーム デザイナーで生成されたコード "

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub

	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  

	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdPrint = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.cmdPrinterSetting = New System.Windows.Forms.Button
		Me.txtPageRange = New System.Windows.Forms.TextBox
		Me.OptSelectedPage = New System.Windows.Forms.RadioButton
		Me.OPtShownPage = New System.Windows.Forms.RadioButton
		Me.OptAllPage = New System.Windows.Forms.RadioButton
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.Color.White
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(295, 138)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 26)
		Me.cmdCancel.TabIndex = 13
		Me.cmdCancel.Text = "キャンセル"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdPrint
		'
		Me.cmdPrint.BackColor = System.Drawing.Color.White
		Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrint.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrint.Location = New System.Drawing.Point(375, 138)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrint.Size = New System.Drawing.Size(73, 26)
		Me.cmdPrint.TabIndex = 12
		Me.cmdPrint.Text = "印刷"
		Me.cmdPrint.UseVisualStyleBackColor = False
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdPrinterSetting)
		Me.Frame1.Controls.Add(Me.txtPageRange)
		Me.Frame1.Controls.Add(Me.OptSelectedPage)
		Me.Frame1.Controls.Add(Me.OPtShownPage)
		Me.Frame1.Controls.Add(Me.OptAllPage)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(7, 33)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(441, 97)
		Me.Frame1.TabIndex = 11
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "ページの指定"
		'
		'cmdPrinterSetting
		'
		Me.cmdPrinterSetting.BackColor = System.Drawing.Color.White
		Me.cmdPrinterSetting.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrinterSetting.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cmdPrinterSetting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrinterSetting.Location = New System.Drawing.Point(336, 32)
		Me.cmdPrinterSetting.Name = "cmdPrinterSetting"
		Me.cmdPrinterSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrinterSetting.Size = New System.Drawing.Size(97, 26)
		Me.cmdPrinterSetting.TabIndex = 8
		Me.cmdPrinterSetting.Text = "プリンタの設定"
		Me.cmdPrinterSetting.UseVisualStyleBackColor = False
		'
		'txtPageRange
		'
		Me.txtPageRange.AcceptsReturn = True
		Me.txtPageRange.BackColor = System.Drawing.Color.White
		Me.txtPageRange.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPageRange.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.txtPageRange.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPageRange.Location = New System.Drawing.Point(144, 68)
		Me.txtPageRange.MaxLength = 0
		Me.txtPageRange.Name = "txtPageRange"
		Me.txtPageRange.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPageRange.Size = New System.Drawing.Size(81, 19)
		Me.txtPageRange.TabIndex = 4
		'
		'OptSelectedPage
		'
		Me.OptSelectedPage.BackColor = System.Drawing.SystemColors.Control
		Me.OptSelectedPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectedPage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.OptSelectedPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectedPage.Location = New System.Drawing.Point(16, 72)
		Me.OptSelectedPage.Name = "OptSelectedPage"
		Me.OptSelectedPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSelectedPage.Size = New System.Drawing.Size(113, 15)
		Me.OptSelectedPage.TabIndex = 3
		Me.OptSelectedPage.TabStop = True
		Me.OptSelectedPage.Text = "ページを選択する"
		Me.OptSelectedPage.UseVisualStyleBackColor = False
		'
		'OPtShownPage
		'
		Me.OPtShownPage.BackColor = System.Drawing.SystemColors.Control
		Me.OPtShownPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPtShownPage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.OPtShownPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPtShownPage.Location = New System.Drawing.Point(16, 48)
		Me.OPtShownPage.Name = "OPtShownPage"
		Me.OPtShownPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPtShownPage.Size = New System.Drawing.Size(128, 15)
		Me.OPtShownPage.TabIndex = 2
		Me.OPtShownPage.TabStop = True
		Me.OPtShownPage.Text = "表示しているページ"
		Me.OPtShownPage.UseVisualStyleBackColor = False
		'
		'OptAllPage
		'
		Me.OptAllPage.BackColor = System.Drawing.SystemColors.Control
		Me.OptAllPage.Checked = True
		Me.OptAllPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptAllPage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.OptAllPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptAllPage.Location = New System.Drawing.Point(16, 24)
		Me.OptAllPage.Name = "OptAllPage"
		Me.OptAllPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptAllPage.Size = New System.Drawing.Size(97, 15)
		Me.OptAllPage.TabIndex = 1
		Me.OptAllPage.TabStop = True
		Me.OptAllPage.Text = "全てのページ"
		Me.OptAllPage.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(232, 72)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(200, 17)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "(例 1, 3-6 というように指定して下さい)"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(127, 9)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(38, 12)
		Me.Label3.TabIndex = 15
		Me.Label3.Text = "Label3"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(23, 9)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(97, 17)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = "現在のプリンタ　："
		'
		'frmPrint
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(454, 172)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdPrint)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPrint"
		Me.Text = "印刷の設定"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdPrint As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdPrinterSetting As System.Windows.Forms.Button
	Public WithEvents txtPageRange As System.Windows.Forms.TextBox
	Public WithEvents OptSelectedPage As System.Windows.Forms.RadioButton
	Public WithEvents OPtShownPage As System.Windows.Forms.RadioButton
	Public WithEvents OptAllPage As System.Windows.Forms.RadioButton
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
#End Region 
End Class
