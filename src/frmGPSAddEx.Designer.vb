<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSAddEx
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPSAddEx))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FGrid = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ComboIDORef = New System.Windows.Forms.ComboBox()
        Me.ComboKEIDORef = New System.Windows.Forms.ComboBox()
        Me.ComboImageDirectionRef = New System.Windows.Forms.ComboBox()
        Me.txtIDODeg = New System.Windows.Forms.TextBox()
        Me.txtIDOMin = New System.Windows.Forms.TextBox()
        Me.txtIDOSec = New System.Windows.Forms.TextBox()
        Me.txtKEIDOSec = New System.Windows.Forms.TextBox()
        Me.txtKEIDOMin = New System.Windows.Forms.TextBox()
        Me.txtKEIDODeg = New System.Windows.Forms.TextBox()
        Me.txtAltitude = New System.Windows.Forms.TextBox()
        Me.txtImageDirection = New System.Windows.Forms.TextBox()
        Me.lblIDODeg = New System.Windows.Forms.Label()
        Me.lblIDOMin = New System.Windows.Forms.Label()
        Me.lblIDOSec = New System.Windows.Forms.Label()
        Me.lblKEIDOSec = New System.Windows.Forms.Label()
        Me.lblKEIDOMin = New System.Windows.Forms.Label()
        Me.lblKEIDODeg = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnGPSDataPaste = New System.Windows.Forms.Button()
        Me.btnGPSDataCopy = New System.Windows.Forms.Button()
        Me.btnIDOKEIDOPaste = New System.Windows.Forms.Button()
        Me.btnDeleteGPSData = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.FGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(302, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "下記は、本写真の現在のGPS情報です(主要項目のみ表示)。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "必要に応じて値を編集し、「OK」ボタンを押して下さい。" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "変更した値でGPS情報が更新もしくは追加されます。"
        '
        'FGrid
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.FGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FGrid.DefaultCellStyle = DataGridViewCellStyle2
        Me.FGrid.Location = New System.Drawing.Point(31, 53)
        Me.FGrid.Name = "FGrid"
        Me.FGrid.ReadOnly = True
        Me.FGrid.RowHeadersVisible = False
        Me.FGrid.RowTemplate.Height = 21
        Me.FGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.FGrid.Size = New System.Drawing.Size(389, 308)
        Me.FGrid.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.HeaderText = "項目名"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 150
        '
        'Column2
        '
        Me.Column2.HeaderText = "情報"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(350, 388)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(70, 30)
        Me.btnCancel.TabIndex = 51
        Me.btnCancel.Text = "   Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.White
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(350, 424)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(70, 30)
        Me.btnOK.TabIndex = 50
        Me.btnOK.Text = "   OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'ComboIDORef
        '
        Me.ComboIDORef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboIDORef.FormattingEnabled = True
        Me.ComboIDORef.Location = New System.Drawing.Point(274, 96)
        Me.ComboIDORef.Name = "ComboIDORef"
        Me.ComboIDORef.Size = New System.Drawing.Size(99, 20)
        Me.ComboIDORef.TabIndex = 52
        '
        'ComboKEIDORef
        '
        Me.ComboKEIDORef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboKEIDORef.FormattingEnabled = True
        Me.ComboKEIDORef.Location = New System.Drawing.Point(274, 122)
        Me.ComboKEIDORef.Name = "ComboKEIDORef"
        Me.ComboKEIDORef.Size = New System.Drawing.Size(99, 20)
        Me.ComboKEIDORef.TabIndex = 53
        '
        'ComboImageDirectionRef
        '
        Me.ComboImageDirectionRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboImageDirectionRef.FormattingEnabled = True
        Me.ComboImageDirectionRef.Location = New System.Drawing.Point(274, 148)
        Me.ComboImageDirectionRef.Name = "ComboImageDirectionRef"
        Me.ComboImageDirectionRef.Size = New System.Drawing.Size(99, 20)
        Me.ComboImageDirectionRef.TabIndex = 54
        '
        'txtIDODeg
        '
        Me.txtIDODeg.Location = New System.Drawing.Point(277, 184)
        Me.txtIDODeg.Name = "txtIDODeg"
        Me.txtIDODeg.Size = New System.Drawing.Size(95, 19)
        Me.txtIDODeg.TabIndex = 55
        Me.txtIDODeg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtIDOMin
        '
        Me.txtIDOMin.Location = New System.Drawing.Point(274, 209)
        Me.txtIDOMin.Name = "txtIDOMin"
        Me.txtIDOMin.Size = New System.Drawing.Size(95, 19)
        Me.txtIDOMin.TabIndex = 56
        Me.txtIDOMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtIDOSec
        '
        Me.txtIDOSec.Location = New System.Drawing.Point(274, 234)
        Me.txtIDOSec.Name = "txtIDOSec"
        Me.txtIDOSec.Size = New System.Drawing.Size(95, 19)
        Me.txtIDOSec.TabIndex = 57
        Me.txtIDOSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtKEIDOSec
        '
        Me.txtKEIDOSec.Location = New System.Drawing.Point(124, 186)
        Me.txtKEIDOSec.Name = "txtKEIDOSec"
        Me.txtKEIDOSec.Size = New System.Drawing.Size(95, 19)
        Me.txtKEIDOSec.TabIndex = 60
        Me.txtKEIDOSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtKEIDOMin
        '
        Me.txtKEIDOMin.Location = New System.Drawing.Point(124, 161)
        Me.txtKEIDOMin.Name = "txtKEIDOMin"
        Me.txtKEIDOMin.Size = New System.Drawing.Size(95, 19)
        Me.txtKEIDOMin.TabIndex = 59
        Me.txtKEIDOMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtKEIDODeg
        '
        Me.txtKEIDODeg.Location = New System.Drawing.Point(127, 136)
        Me.txtKEIDODeg.Name = "txtKEIDODeg"
        Me.txtKEIDODeg.Size = New System.Drawing.Size(95, 19)
        Me.txtKEIDODeg.TabIndex = 58
        Me.txtKEIDODeg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAltitude
        '
        Me.txtAltitude.Location = New System.Drawing.Point(124, 211)
        Me.txtAltitude.Name = "txtAltitude"
        Me.txtAltitude.Size = New System.Drawing.Size(95, 19)
        Me.txtAltitude.TabIndex = 61
        Me.txtAltitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtImageDirection
        '
        Me.txtImageDirection.Location = New System.Drawing.Point(127, 234)
        Me.txtImageDirection.Name = "txtImageDirection"
        Me.txtImageDirection.Size = New System.Drawing.Size(95, 19)
        Me.txtImageDirection.TabIndex = 62
        Me.txtImageDirection.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblIDODeg
        '
        Me.lblIDODeg.AutoSize = True
        Me.lblIDODeg.BackColor = System.Drawing.Color.White
        Me.lblIDODeg.Location = New System.Drawing.Point(275, 271)
        Me.lblIDODeg.Name = "lblIDODeg"
        Me.lblIDODeg.Size = New System.Drawing.Size(17, 12)
        Me.lblIDODeg.TabIndex = 63
        Me.lblIDODeg.Text = "度"
        '
        'lblIDOMin
        '
        Me.lblIDOMin.AutoSize = True
        Me.lblIDOMin.BackColor = System.Drawing.Color.White
        Me.lblIDOMin.Location = New System.Drawing.Point(298, 271)
        Me.lblIDOMin.Name = "lblIDOMin"
        Me.lblIDOMin.Size = New System.Drawing.Size(17, 12)
        Me.lblIDOMin.TabIndex = 64
        Me.lblIDOMin.Text = "分"
        '
        'lblIDOSec
        '
        Me.lblIDOSec.AutoSize = True
        Me.lblIDOSec.BackColor = System.Drawing.Color.White
        Me.lblIDOSec.Location = New System.Drawing.Point(321, 271)
        Me.lblIDOSec.Name = "lblIDOSec"
        Me.lblIDOSec.Size = New System.Drawing.Size(17, 12)
        Me.lblIDOSec.TabIndex = 65
        Me.lblIDOSec.Text = "秒"
        '
        'lblKEIDOSec
        '
        Me.lblKEIDOSec.AutoSize = True
        Me.lblKEIDOSec.BackColor = System.Drawing.Color.White
        Me.lblKEIDOSec.Location = New System.Drawing.Point(321, 303)
        Me.lblKEIDOSec.Name = "lblKEIDOSec"
        Me.lblKEIDOSec.Size = New System.Drawing.Size(17, 12)
        Me.lblKEIDOSec.TabIndex = 68
        Me.lblKEIDOSec.Text = "秒"
        '
        'lblKEIDOMin
        '
        Me.lblKEIDOMin.AutoSize = True
        Me.lblKEIDOMin.BackColor = System.Drawing.Color.White
        Me.lblKEIDOMin.Location = New System.Drawing.Point(298, 303)
        Me.lblKEIDOMin.Name = "lblKEIDOMin"
        Me.lblKEIDOMin.Size = New System.Drawing.Size(17, 12)
        Me.lblKEIDOMin.TabIndex = 67
        Me.lblKEIDOMin.Text = "分"
        '
        'lblKEIDODeg
        '
        Me.lblKEIDODeg.AutoSize = True
        Me.lblKEIDODeg.BackColor = System.Drawing.Color.White
        Me.lblKEIDODeg.Location = New System.Drawing.Point(275, 303)
        Me.lblKEIDODeg.Name = "lblKEIDODeg"
        Me.lblKEIDODeg.Size = New System.Drawing.Size(17, 12)
        Me.lblKEIDODeg.TabIndex = 66
        Me.lblKEIDODeg.Text = "度"
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.Color.White
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.Location = New System.Drawing.Point(355, 19)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(65, 26)
        Me.btnHelp.TabIndex = 71
        Me.btnHelp.Text = "  Help"
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnGPSDataPaste)
        Me.GroupBox1.Controls.Add(Me.btnGPSDataCopy)
        Me.GroupBox1.Location = New System.Drawing.Point(31, 367)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 40)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GPS情報"
        '
        'btnGPSDataPaste
        '
        Me.btnGPSDataPaste.BackColor = System.Drawing.Color.White
        Me.btnGPSDataPaste.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnGPSDataPaste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnGPSDataPaste.Location = New System.Drawing.Point(64, 13)
        Me.btnGPSDataPaste.Name = "btnGPSDataPaste"
        Me.btnGPSDataPaste.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnGPSDataPaste.Size = New System.Drawing.Size(50, 25)
        Me.btnGPSDataPaste.TabIndex = 72
        Me.btnGPSDataPaste.Text = "貼付け"
        Me.btnGPSDataPaste.UseVisualStyleBackColor = False
        '
        'btnGPSDataCopy
        '
        Me.btnGPSDataCopy.BackColor = System.Drawing.Color.White
        Me.btnGPSDataCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnGPSDataCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnGPSDataCopy.Location = New System.Drawing.Point(7, 13)
        Me.btnGPSDataCopy.Name = "btnGPSDataCopy"
        Me.btnGPSDataCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnGPSDataCopy.Size = New System.Drawing.Size(50, 25)
        Me.btnGPSDataCopy.TabIndex = 71
        Me.btnGPSDataCopy.Text = "コピー"
        Me.btnGPSDataCopy.UseVisualStyleBackColor = False
        '
        'btnIDOKEIDOPaste
        '
        Me.btnIDOKEIDOPaste.BackColor = System.Drawing.Color.White
        Me.btnIDOKEIDOPaste.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnIDOKEIDOPaste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnIDOKEIDOPaste.Location = New System.Drawing.Point(31, 414)
        Me.btnIDOKEIDOPaste.Name = "btnIDOKEIDOPaste"
        Me.btnIDOKEIDOPaste.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnIDOKEIDOPaste.Size = New System.Drawing.Size(153, 40)
        Me.btnIDOKEIDOPaste.TabIndex = 73
        Me.btnIDOKEIDOPaste.Text = "クリップボードにコピーした" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "緯度・軽度を貼付け"
        Me.btnIDOKEIDOPaste.UseVisualStyleBackColor = False
        '
        'btnDeleteGPSData
        '
        Me.btnDeleteGPSData.BackColor = System.Drawing.Color.White
        Me.btnDeleteGPSData.Location = New System.Drawing.Point(157, 380)
        Me.btnDeleteGPSData.Name = "btnDeleteGPSData"
        Me.btnDeleteGPSData.Size = New System.Drawing.Size(98, 25)
        Me.btnDeleteGPSData.TabIndex = 74
        Me.btnDeleteGPSData.Text = "GPSデータ削除"
        Me.btnDeleteGPSData.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(189, 426)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 24)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "：「緯度、経度」形式" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　のデータを張り付ける"
        '
        'frmGPSAddEx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 460)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnDeleteGPSData)
        Me.Controls.Add(Me.btnIDOKEIDOPaste)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.lblKEIDOSec)
        Me.Controls.Add(Me.lblKEIDOMin)
        Me.Controls.Add(Me.lblKEIDODeg)
        Me.Controls.Add(Me.lblIDOSec)
        Me.Controls.Add(Me.lblIDOMin)
        Me.Controls.Add(Me.lblIDODeg)
        Me.Controls.Add(Me.txtImageDirection)
        Me.Controls.Add(Me.txtAltitude)
        Me.Controls.Add(Me.txtKEIDOSec)
        Me.Controls.Add(Me.txtKEIDOMin)
        Me.Controls.Add(Me.txtKEIDODeg)
        Me.Controls.Add(Me.txtIDOSec)
        Me.Controls.Add(Me.txtIDOMin)
        Me.Controls.Add(Me.txtIDODeg)
        Me.Controls.Add(Me.ComboImageDirectionRef)
        Me.Controls.Add(Me.ComboKEIDORef)
        Me.Controls.Add(Me.ComboIDORef)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.FGrid)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGPSAddEx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "GPS情報欄の追加/編集"
        CType(Me.FGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FGrid As System.Windows.Forms.DataGridView
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ComboIDORef As System.Windows.Forms.ComboBox
    Friend WithEvents ComboKEIDORef As System.Windows.Forms.ComboBox
    Friend WithEvents ComboImageDirectionRef As System.Windows.Forms.ComboBox
    Friend WithEvents txtIDODeg As System.Windows.Forms.TextBox
    Friend WithEvents txtIDOMin As System.Windows.Forms.TextBox
    Friend WithEvents txtIDOSec As System.Windows.Forms.TextBox
    Friend WithEvents txtKEIDOSec As System.Windows.Forms.TextBox
    Friend WithEvents txtKEIDOMin As System.Windows.Forms.TextBox
    Friend WithEvents txtKEIDODeg As System.Windows.Forms.TextBox
    Friend WithEvents txtAltitude As System.Windows.Forms.TextBox
    Friend WithEvents txtImageDirection As System.Windows.Forms.TextBox
    Friend WithEvents lblIDODeg As System.Windows.Forms.Label
    Friend WithEvents lblIDOMin As System.Windows.Forms.Label
    Friend WithEvents lblIDOSec As System.Windows.Forms.Label
    Friend WithEvents lblKEIDOSec As System.Windows.Forms.Label
    Friend WithEvents lblKEIDOMin As System.Windows.Forms.Label
    Friend WithEvents lblKEIDODeg As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents btnGPSDataPaste As System.Windows.Forms.Button
    Public WithEvents btnGPSDataCopy As System.Windows.Forms.Button
    Public WithEvents btnIDOKEIDOPaste As Button
    Friend WithEvents btnDeleteGPSData As Button
    Friend WithEvents Label2 As Label
End Class
