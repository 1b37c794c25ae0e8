<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCatalogTable
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'フォームは、コンポーネント一覧をクリーンアップするために dispose をオーバーロードします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ComboDate As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents PanelCombo As System.Windows.Forms.Panel
    Public WithEvents cmdAllRefresh As System.Windows.Forms.Button
    Public WithEvents cmdAllDelete As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents cmdItemsDelete As System.Windows.Forms.Button
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents cmdInfo As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmd閉じる As System.Windows.Forms.Button
    Public WithEvents cmdPanel As System.Windows.Forms.Panel
    Public WithEvents ListView1 As System.Windows.Forms.ListView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblCatalogFolder As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCatalogTable))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelCombo = New System.Windows.Forms.Panel()
        Me.ComboDate = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdPanel = New System.Windows.Forms.Panel()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cmdAllRefresh = New System.Windows.Forms.Button()
        Me.cmdAllDelete = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmdItemsDelete = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cmdInfo = New System.Windows.Forms.Button()
        Me.cmd閉じる = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCatalogFolder = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelCombo.SuspendLayout()
        Me.cmdPanel.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelCombo
        '
        Me.PanelCombo.BackColor = System.Drawing.SystemColors.Control
        Me.PanelCombo.Controls.Add(Me.ComboDate)
        Me.PanelCombo.Controls.Add(Me.Label3)
        Me.PanelCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelCombo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PanelCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelCombo.Location = New System.Drawing.Point(16, 432)
        Me.PanelCombo.Name = "PanelCombo"
        Me.PanelCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PanelCombo.Size = New System.Drawing.Size(225, 56)
        Me.PanelCombo.TabIndex = 13
        Me.PanelCombo.TabStop = True
        '
        'ComboDate
        '
        Me.ComboDate.BackColor = System.Drawing.SystemColors.Window
        Me.ComboDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboDate.Location = New System.Drawing.Point(48, 30)
        Me.ComboDate.Name = "ComboDate"
        Me.ComboDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboDate.Size = New System.Drawing.Size(97, 20)
        Me.ComboDate.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(225, 25)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "■サムネイル一時ファイルの有効期限　　　（有効期限を経過したファイルは自動削除）"
        '
        'cmdPanel
        '
        Me.cmdPanel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanel.Controls.Add(Me.Frame2)
        Me.cmdPanel.Controls.Add(Me.Frame1)
        Me.cmdPanel.Controls.Add(Me.cmd閉じる)
        Me.cmdPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdPanel.Location = New System.Drawing.Point(248, 432)
        Me.cmdPanel.Name = "cmdPanel"
        Me.cmdPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanel.Size = New System.Drawing.Size(545, 56)
        Me.cmdPanel.TabIndex = 4
        Me.cmdPanel.TabStop = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cmdAllRefresh)
        Me.Frame2.Controls.Add(Me.cmdAllDelete)
        Me.Frame2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 0)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(177, 49)
        Me.Frame2.TabIndex = 10
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "全ファイル"
        '
        'cmdAllRefresh
        '
        Me.cmdAllRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllRefresh.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdAllRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllRefresh.Location = New System.Drawing.Point(88, 16)
        Me.cmdAllRefresh.Name = "cmdAllRefresh"
        Me.cmdAllRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllRefresh.Size = New System.Drawing.Size(81, 25)
        Me.cmdAllRefresh.TabIndex = 12
        Me.cmdAllRefresh.Text = "情報更新"
        Me.cmdAllRefresh.UseVisualStyleBackColor = False
        '
        'cmdAllDelete
        '
        Me.cmdAllDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAllDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAllDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdAllDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAllDelete.Location = New System.Drawing.Point(8, 16)
        Me.cmdAllDelete.Name = "cmdAllDelete"
        Me.cmdAllDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAllDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdAllDelete.TabIndex = 11
        Me.cmdAllDelete.Text = "削除"
        Me.cmdAllDelete.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdItemsDelete)
        Me.Frame1.Controls.Add(Me.cmdRefresh)
        Me.Frame1.Controls.Add(Me.cmdInfo)
        Me.Frame1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(187, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(273, 49)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "選択ファイル"
        '
        'cmdItemsDelete
        '
        Me.cmdItemsDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdItemsDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdItemsDelete.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdItemsDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdItemsDelete.Location = New System.Drawing.Point(8, 16)
        Me.cmdItemsDelete.Name = "cmdItemsDelete"
        Me.cmdItemsDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdItemsDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdItemsDelete.TabIndex = 9
        Me.cmdItemsDelete.Text = "削除"
        Me.cmdItemsDelete.UseVisualStyleBackColor = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefresh.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(88, 16)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(81, 25)
        Me.cmdRefresh.TabIndex = 8
        Me.cmdRefresh.Text = "情報更新"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'cmdInfo
        '
        Me.cmdInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInfo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInfo.Location = New System.Drawing.Point(184, 16)
        Me.cmdInfo.Name = "cmdInfo"
        Me.cmdInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInfo.Size = New System.Drawing.Size(81, 25)
        Me.cmdInfo.TabIndex = 7
        Me.cmdInfo.Text = "詳細表示"
        Me.cmdInfo.UseVisualStyleBackColor = False
        '
        'cmd閉じる
        '
        Me.cmd閉じる.BackColor = System.Drawing.SystemColors.Control
        Me.cmd閉じる.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd閉じる.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd閉じる.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd閉じる.Location = New System.Drawing.Point(472, 16)
        Me.cmd閉じる.Name = "cmd閉じる"
        Me.cmd閉じる.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd閉じる.Size = New System.Drawing.Size(65, 25)
        Me.cmd閉じる.TabIndex = 5
        Me.cmd閉じる.Text = "閉じる"
        Me.cmd閉じる.UseVisualStyleBackColor = False
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Window
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.CausesValidation = False
        Me.ListView1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(16, 72)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(777, 345)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(217, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "■サムネイル一時ファイルのあるフォルダ"
        '
        'lblCatalogFolder
        '
        Me.lblCatalogFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblCatalogFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCatalogFolder.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCatalogFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatalogFolder.Location = New System.Drawing.Point(32, 24)
        Me.lblCatalogFolder.Name = "lblCatalogFolder"
        Me.lblCatalogFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCatalogFolder.Size = New System.Drawing.Size(697, 26)
        Me.lblCatalogFolder.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(185, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "■サムネイル一時ファイルのリスト"
        '
        'frmCatalogTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(814, 491)
        Me.Controls.Add(Me.PanelCombo)
        Me.Controls.Add(Me.cmdPanel)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCatalogFolder)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MinimizeBox = False
        Me.Name = "frmCatalogTable"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "サムネイル一時ファイル"
        Me.PanelCombo.ResumeLayout(False)
        Me.cmdPanel.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
