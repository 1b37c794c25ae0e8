<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExifShow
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExifShow))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.mnuPopUp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdLast = New System.Windows.Forms.Button()
        Me.cmdForward = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdFirst = New System.Windows.Forms.Button()
        Me.cmdExifCopy = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ExifPic = New System.Windows.Forms.PictureBox()
        Me.LabelPath = New System.Windows.Forms.Label()
        Me.btnAddGPS = New System.Windows.Forms.Button()
        Me.mnuPopUp.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ExifPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.ContextMenuStrip = Me.mnuPopUp
        Me.ListView1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(158, 69)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(587, 391)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'mnuPopUp
        '
        Me.mnuPopUp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem})
        Me.mnuPopUp.Name = "mnuPopUp"
        Me.mnuPopUp.Size = New System.Drawing.Size(100, 26)
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(99, 22)
        Me.コピーToolStripMenuItem.Text = "コピー"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdLast)
        Me.Panel1.Controls.Add(Me.cmdForward)
        Me.Panel1.Controls.Add(Me.cmdBack)
        Me.Panel1.Controls.Add(Me.cmdFirst)
        Me.Panel1.Location = New System.Drawing.Point(339, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(190, 24)
        Me.Panel1.TabIndex = 1
        '
        'cmdLast
        '
        Me.cmdLast.Location = New System.Drawing.Point(145, 0)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(41, 24)
        Me.cmdLast.TabIndex = 3
        Me.cmdLast.UseVisualStyleBackColor = True
        '
        'cmdForward
        '
        Me.cmdForward.Location = New System.Drawing.Point(98, 0)
        Me.cmdForward.Name = "cmdForward"
        Me.cmdForward.Size = New System.Drawing.Size(41, 24)
        Me.cmdForward.TabIndex = 2
        Me.cmdForward.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(50, 0)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(41, 24)
        Me.cmdBack.TabIndex = 1
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdFirst
        '
        Me.cmdFirst.Location = New System.Drawing.Point(3, 0)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.Size = New System.Drawing.Size(41, 24)
        Me.cmdFirst.TabIndex = 0
        Me.cmdFirst.UseVisualStyleBackColor = True
        '
        'cmdExifCopy
        '
        Me.cmdExifCopy.Location = New System.Drawing.Point(637, 12)
        Me.cmdExifCopy.Name = "cmdExifCopy"
        Me.cmdExifCopy.Size = New System.Drawing.Size(108, 24)
        Me.cmdExifCopy.TabIndex = 3
        Me.cmdExifCopy.Text = "Exif情報コピー"
        Me.cmdExifCopy.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(670, 471)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 24)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(2, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 21)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "サムネイル画像"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ExifPic
        '
        Me.ExifPic.BackColor = System.Drawing.Color.White
        Me.ExifPic.Location = New System.Drawing.Point(2, 93)
        Me.ExifPic.Name = "ExifPic"
        Me.ExifPic.Size = New System.Drawing.Size(150, 112)
        Me.ExifPic.TabIndex = 6
        Me.ExifPic.TabStop = False
        '
        'LabelPath
        '
        Me.LabelPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelPath.Location = New System.Drawing.Point(158, 46)
        Me.LabelPath.Name = "LabelPath"
        Me.LabelPath.Size = New System.Drawing.Size(587, 20)
        Me.LabelPath.TabIndex = 7
        Me.LabelPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAddGPS
        '
        Me.btnAddGPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddGPS.BackColor = System.Drawing.Color.White
        Me.btnAddGPS.Image = CType(resources.GetObject("btnAddGPS.Image"), System.Drawing.Image)
        Me.btnAddGPS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddGPS.Location = New System.Drawing.Point(12, 468)
        Me.btnAddGPS.Name = "btnAddGPS"
        Me.btnAddGPS.Size = New System.Drawing.Size(100, 30)
        Me.btnAddGPS.TabIndex = 9
        Me.btnAddGPS.Text = "    GPS情報編集"
        Me.btnAddGPS.UseVisualStyleBackColor = False
        '
        'frmExifShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(757, 507)
        Me.Controls.Add(Me.btnAddGPS)
        Me.Controls.Add(Me.LabelPath)
        Me.Controls.Add(Me.ExifPic)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdExifCopy)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ListView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExifShow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Exif撮影情報"
        Me.mnuPopUp.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ExifPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdFirst As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cmdForward As System.Windows.Forms.Button
    Friend WithEvents cmdLast As System.Windows.Forms.Button
    Friend WithEvents cmdExifCopy As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ExifPic As System.Windows.Forms.PictureBox
    Friend WithEvents LabelPath As System.Windows.Forms.Label
    Friend WithEvents mnuPopUp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddGPS As System.Windows.Forms.Button
End Class
