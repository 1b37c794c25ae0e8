''' <summary>
''' Edits how a track is drawn on a map view. The user picks a GPX file track or a GPS line, and
''' sets its color, weight and front/back order, plus the GPX file path, start and end labels,
''' waypoint markers and circle color. Load copies the module-level m_ values into em* fields and
''' fills the controls; the change handlers then update only those em* fields, and btnNext_Click
''' validates them, writes them back to the m_ values and sets ReturnDialog. Colors come from a
''' floating palette, PanelBrush, of 40 labels whose Tag is an index into retColor;
''' PanelTrackLineColor and PanelCircleColor sit over their combo boxes and paint the chosen color.
''' FlagFormShown, FlagCombo and FlagCheck stop the handlers from recording values while code sets
''' the controls, and FlagPanelBrushShow tracks whether the palette is open so most clicks close it
''' first.
''' </summary>
Public Class frmGPXSetting
    ''' <summary>
    ''' Chooses which value a palette click writes: the track line color (GPX or GPS, decided by
    ''' OptGPX) or the GPX circle color.
    ''' </summary>
    Private Enum EnumBrushSelect
        mm_TrackLineColor
        mm_CircleColor
    End Enum
    ''' <summary>
    ''' Values are indices into retColor; for example mm_Red = 16 gives RGB(&amp;HFF, &amp;H0,
    ''' &amp;H0), and mm_TRANSPARENT = -1 is the value that retColor passes through unchanged.
    ''' </summary>
    Public Enum PMColor
        mm_TRANSPARENT = -1
        mm_Black = 0
        mm_Red = 16
        mm_Green = 27
        mm_Blue = 13
        mm_Pink = 24
        mm_Water = 28
        mm_Gray = 31
        mm_White = 39
        mm_Yellow = 26
        mm_Orange = 9
        mm_40Gray = 23
        mm_PaleYellow = 34
        mm_DarkGreen = 11
    End Enum
    Public Enum cPenStyle
        mm_PS_SOLID
        mm_PS_DASH
        mm_PS_DOT
        mm_PS_DASHDOT
        mm_PS_NULL = 5
    End Enum
    ''' <summary>
    ''' Maps a list position to a pen style: position 1 returns mm_PS_DOT and 2 returns mm_PS_DASH,
    ''' so list order differs from enum order; any other index, negatives included, falls back to
    ''' solid.
    ''' </summary>
    Private Function GetPenStyle(ByVal Index As Integer) As cPenStyle
        Select Case Index
            Case 0
                Return cPenStyle.mm_PS_SOLID
            Case 1
                Return cPenStyle.mm_PS_DOT
            Case 2
                Return cPenStyle.mm_PS_DASH
            Case 3
                Return cPenStyle.mm_PS_DASHDOT
        End Select
        Return cPenStyle.mm_PS_SOLID
    End Function

    ''' <summary>
    ''' Set on the first Load so the designer width of txtStartPoint is captured once, before Load
    ''' narrows or widens the box.
    ''' </summary>
    Private FlagfrmGPXSettingOnceLoad As Boolean

    ''' <summary>
    ''' Pending GPX settings edited by this dialog; assigned from m_GPXInfo on Load and assigned
    ''' back only in btnNext_Click when GPX is chosen.
    ''' </summary>
    Private emGPXInfo As cGPXData.GPXInfo
    Private BrushSelect As EnumBrushSelect
    ''' <summary>
    ''' Pending front-order flags, one per track kind; CheckGPXGPSLineBringToFront always shows the
    ''' inverse of the flag for the current kind.
    ''' </summary>
    Private emFlagGPXLineBringToFront As Boolean
    Private emFlagGPSLineBringToFront As Boolean
    ''' <summary>
    ''' Pending GPS line color (a retColor index, -1 for none) and weight (a position in
    ''' ObjTrackLineWeight), written back only on OK in GPS mode.
    ''' </summary>
    Private emGPSLineColorIndex As Integer
    Private emGPSLineWeightIndex As Integer
    Private txtStartPointWidth As Integer
    Private Const PenSelectedColor As Integer = 8421631

    ''' <summary>
    ''' The 40 palette swatches, indices 0 to 39, laid out 8 per row in 5 rows; each label's Tag
    ''' holds its own index.
    ''' </summary>
    Dim lblBrush(39) As Label
    ''' <summary>
    ''' Detaches the click handler from each swatch and disposes it; this runs on FormClosed, so
    ''' lblBrushLoad must rebuild the labels on the next Load.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        Dim i As Integer
        For i = 0 To GetUbound(lblBrush)
            RemoveHandler lblBrush(i).Click, AddressOf lblBrush_Click
            If Not lblBrush(i) Is Nothing Then
                lblBrush(i).Dispose()
                lblBrush(i) = Nothing
            End If
        Next i
    End Sub
    Private Sub frmGPXSetting_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ControlHandlerDispose()
    End Sub
    Private Sub frmGPXSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only the first Load stores the width; later loads reuse it because the branches below
        ' change txtStartPoint.Width.
        If Not FlagfrmGPXSettingOnceLoad Then
            txtStartPointWidth = txtStartPoint.Width
        End If
        Me.Opacity = 100
        ' When the owner is frmMain, the map-kind group is shown, preselected from m_MapKind, and
        ' both text boxes get back their stored width.
        If Me.Owner.Name = "frmMain" Then
            GroupBox2.Visible = True
            If m_MapKind = EnumMapKind.MM_GoogleMap Then
                OptGoogle_Map.Checked = True
            Else
                OptDensiMap.Checked = True
            End If

            txtStartPoint.Width = txtStartPointWidth
            txtEndPoint.Width = txtStartPointWidth
        Else
            '非表示にする
            GroupBox2.Visible = False
            ' Without the map group, the text boxes stretch to the right edge of lblGPXFilePath;
            ' for example label Left 100 and Width 300 with box Left 120 gives a width of 280.
            txtStartPoint.Width = lblGPXFilePath.Left + lblGPXFilePath.Width - txtStartPoint.Left
            txtEndPoint.Width = txtStartPoint.Width

        End If

        If Not FlagfrmGPXSettingOnceLoad Then
            FlagfrmGPXSettingOnceLoad = True
        End If
        PanelBrush.Parent = Me

        ' Until Shown, every change handler that tests FlagFormShown ignores its events, so the
        ' control setup below cannot overwrite the em* values.
        FlagFormShown = False

        FlagCombo = False
        FlagCheck = False
        FlagText = False

        ' Default result, kept when the form closes by any path other than the OK path.
        ReturnDialog = Windows.Forms.DialogResult.Cancel

        emGPXInfo = m_GPXInfo

        emFlagGPSLineBringToFront = m_FlagGPSLineBringToFront
        emFlagGPXLineBringToFront = m_FlagGPXLineBringToFront

        ' Swatches are created here but stay hidden; they are placed only when PanelBrushShow
        ' calls ArrangelblBrush.
        lblBrushLoad()
        ControlSetting()
    End Sub
    ''' <summary>
    ''' A click on a blank part of the form closes the palette.
    ''' </summary>
    Private Sub frmGPXSetting_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        PanelBrushVisibleFalse()
    End Sub

    ''' <summary>
    ''' Mirrors PanelBrush.Visible; the combo handlers test this flag to decide whether a click
    ''' should only close the palette.
    ''' </summary>
    Dim FlagPanelBrushShow As Boolean

    Private FlagFormShown As Boolean
    ''' <summary>
    ''' Marks the form as ready so later control changes are recorded, then repaints both color
    ''' panels with the loaded colors.
    ''' </summary>
    Private Sub frmGPXSetting_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        FlagFormShown = True
        PanelTrackLineColor.Refresh()
        PanelCircleColor.Refresh()
    End Sub
    ''' <summary>
    ''' Builds the swatches on PanelBrush and hooks each one to lblBrush_Click;
    ''' ControlHandlerDispose undoes both steps on close.
    ''' </summary>
    Private Sub lblBrushLoad()
        m_lblBrushLoad(PanelBrush, lblBrush, ToolTip1)
        Dim i As Integer
        For i = 0 To GetUbound(lblBrush)
            AddHandler lblBrush(i).Click, AddressOf lblBrush_Click
        Next i

    End Sub
    Private Sub ArrangelblBrush()
        ' Top offset of the swatch grid; with the 5 px added in m_ArrangelblBrush the first row
        ' starts at y = 15.
        Dim sT As Integer = 10
        m_ArrangelblBrush(PanelBrush, lblBrush, Nothing, sT)
    End Sub
    ''' <summary>
    ''' Gives each of the 40 swatches a tooltip name in the same index order as retColor; LabelColor
    ''' must hold at least 40 labels.
    ''' </summary>
    Private Sub SetToolTip(ByVal LabelColor() As Label, ByVal ToolTip1 As ToolTip)
        ToolTip1.SetToolTip(LabelColor(0), "黒")
        ToolTip1.SetToolTip(LabelColor(1), "茶")
        ToolTip1.SetToolTip(LabelColor(2), "オリーブ")
        ToolTip1.SetToolTip(LabelColor(3), "濃い緑")
        ToolTip1.SetToolTip(LabelColor(4), "濃い青緑")
        ToolTip1.SetToolTip(LabelColor(5), "濃い青")
        ToolTip1.SetToolTip(LabelColor(6), "インディゴ")
        ToolTip1.SetToolTip(LabelColor(7), "80%灰色")
        ToolTip1.SetToolTip(LabelColor(8), "濃い赤")
        ToolTip1.SetToolTip(LabelColor(9), "オレンジ")
        ToolTip1.SetToolTip(LabelColor(10), "濃い黄")
        ToolTip1.SetToolTip(LabelColor(11), "緑")
        ToolTip1.SetToolTip(LabelColor(12), "青緑")
        ToolTip1.SetToolTip(LabelColor(13), "青")
        ToolTip1.SetToolTip(LabelColor(14), "ブルーグレー")
        ToolTip1.SetToolTip(LabelColor(15), "50%灰色")
        ToolTip1.SetToolTip(LabelColor(16), "赤")
        ToolTip1.SetToolTip(LabelColor(17), "薄いオレンジ")
        ToolTip1.SetToolTip(LabelColor(18), "ライム")
        ToolTip1.SetToolTip(LabelColor(19), "シーグリーン")
        ToolTip1.SetToolTip(LabelColor(20), "アクア")
        ToolTip1.SetToolTip(LabelColor(21), "薄い青")
        ToolTip1.SetToolTip(LabelColor(22), "紫")
        ToolTip1.SetToolTip(LabelColor(23), "40%灰色")
        ToolTip1.SetToolTip(LabelColor(24), "ピンク")
        ToolTip1.SetToolTip(LabelColor(25), "ゴールド")
        ToolTip1.SetToolTip(LabelColor(26), "黄")
        ToolTip1.SetToolTip(LabelColor(27), "明るい緑")
        ToolTip1.SetToolTip(LabelColor(28), "水色")
        ToolTip1.SetToolTip(LabelColor(29), "スカイブルー")
        ToolTip1.SetToolTip(LabelColor(30), "プラム")
        ToolTip1.SetToolTip(LabelColor(31), "25%灰色")
        ToolTip1.SetToolTip(LabelColor(32), "ローズ")
        ToolTip1.SetToolTip(LabelColor(33), "ベージュ")
        ToolTip1.SetToolTip(LabelColor(34), "薄い黄")
        ToolTip1.SetToolTip(LabelColor(35), "薄い緑")
        ToolTip1.SetToolTip(LabelColor(36), "薄い水色")
        ToolTip1.SetToolTip(LabelColor(37), "ペールブルー")
        ToolTip1.SetToolTip(LabelColor(38), "ラベンダー")
        ToolTip1.SetToolTip(LabelColor(39), "白")
    End Sub
    ''' <summary>
    ''' Creates one 15 by 15 label per array slot, colored through retColor by its index and tagged
    ''' with that index; the labels stay hidden until m_ArrangelblBrush places them.
    ''' </summary>
    Public Sub m_lblBrushLoad(ByVal PanelColor As Panel, ByVal LabelColor() As Label, ByVal ToolTip1 As ToolTip)
        Dim i As Integer
        For i = 0 To GetUbound(LabelColor)
            LabelColor(i) = New Label
            PanelColor.Controls.Add(LabelColor(i))
            With LabelColor(i)
                .Tag = i
                .BackColor = ToColor(retColor(i))
                .BorderStyle = BorderStyle.Fixed3D
                .Width = 15
                .Height = 15
                .Visible = False
            End With
        Next i
        SetToolTip(LabelColor, ToolTip1)
    End Sub
    ''' <summary>
    ''' Places 40 labels on an 8-column, 5-row grid with a 20 px pitch and sizes the panel to fit.
    ''' With sT = 10, label 39 sits at Left 150 and Top 95, so the width becomes 150 + 15 - 10 + 20
    ''' = 175 and the height 95 + 15 + 10 = 120.
    ''' </summary>
    Public Sub m_ArrangelblBrush(ByVal PanelColor As Panel, ByVal LabelColor() As Label, ByVal lblNoBrush As Label, ByVal sT As Integer)
        Dim i, j As Integer
        For i = 0 To 4
            For j = 0 To 7
                With LabelColor(i * 8 + j)
                    .Left = 10 + (j * 20)
                    .Top = sT + 5 + (i * 20)
                    .Visible = True
                End With
            Next j
        Next i
        PanelColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + 20
        ' Optional no-color label, centered across the top; this form passes Nothing, so the step
        ' is skipped here.
        If Not lblNoBrush Is Nothing Then
            With lblNoBrush
                .Top = 15
                .Width = PanelColor.ClientRectangle.Width - 20
                .Left = (PanelColor.ClientRectangle.Width - .Width) / 2
            End With
        End If
        ' The height is taken from the last label, so the placement loop must run first.
        PanelColor.Height = LabelColor(GetUbound(LabelColor)).Top + LabelColor(GetUbound(LabelColor)).Height + 10
    End Sub
    ''' <summary>
    ''' Frame drawn around the current color's swatch in PanelBrush_Paint; an empty rectangle means
    ''' no frame is drawn.
    ''' </summary>
    Private SelectedLabelColorRect As Rectangle
    Private Sub lblBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag was set to the swatch index in m_lblBrushLoad, so ColorIndex is a retColor index
        ' from 0 to 39.
        Dim ColorIndex As Integer = DirectCast(sender, Label).Tag
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        Select Case BrushSelect
            Case EnumBrushSelect.mm_TrackLineColor
                ' The track line color goes to the GPX settings or to the GPS value, depending on
                ' the selected track kind; the panel repaint then shows it.
                If OptGPX.Checked Then
                    emGPXInfo.GPXLineColorIndex = ColorIndex

                Else
                    emGPSLineColorIndex = ColorIndex
                End If
                PanelTrackLineColor.Refresh()
            Case EnumBrushSelect.mm_CircleColor
                emGPXInfo.GPXCircleColorIndex = ColorIndex
                PanelCircleColor.Refresh()
        End Select


    End Sub
    ''' <summary>
    ''' The panel covers the combo's face, so a click here acts like a click on the combo: while the
    ''' palette is open it only closes it.
    ''' </summary>
    Private Sub PanelTrackLineColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTrackLineColor.MouseDown
        If PanelBrush.Visible Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        BrushSelect = EnumBrushSelect.mm_TrackLineColor
        PanelBrushShow()
    End Sub
    Private Sub PanelCircleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCircleColor.MouseDown
        If PanelBrush.Visible Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If

        ' The circle palette opens only in GPX mode with the circle shown, which are the same
        ' cases in which PanelCircleColor_Paint shows a color.
        If OptGPX.Checked AndAlso CheckShowCircle.Checked Then
            BrushSelect = EnumBrushSelect.mm_CircleColor
            PanelBrushShow()
        End If

    End Sub
    ''' <summary>
    ''' Fills the whole client area with the line color of the selected track kind, looked up
    ''' through retColor.
    ''' </summary>
    Private Sub PanelTrackLineColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTrackLineColor.Paint
        Dim lrf As New RectangleF
        lrf.Width = DirectCast(sender, Panel).ClientRectangle.Width
        lrf.Height = DirectCast(sender, Panel).ClientRectangle.Height
        lrf.X = 0
        lrf.Y = 0
        Dim mbColor As Color
        If OptGPX.Checked Then
            mbColor = ToColor(retColor(emGPXInfo.GPXLineColorIndex))
        Else
            mbColor = ToColor(retColor(emGPSLineColorIndex))
        End If
        e.Graphics.FillRectangle(New SolidBrush(mbColor), lrf)
    End Sub
    Private Sub PanelCircleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelCircleColor.Paint
        Dim lrf As New RectangleF
        lrf.Width = DirectCast(sender, Panel).ClientRectangle.Width
        lrf.Height = DirectCast(sender, Panel).ClientRectangle.Height
        lrf.X = 0
        lrf.Y = 0
        Dim mbColor As Color
        If OptGPX.Checked Then
            mbColor = ToColor(retColor(emGPXInfo.GPXCircleColorIndex))
            ' With the circle hidden, or in GPS mode, the panel takes the control background color
            ' so it looks empty.
            If Not CheckShowCircle.Checked Then
                mbColor = SystemColors.Control
            End If

        Else
            mbColor = SystemColors.Control
        End If
        e.Graphics.FillRectangle(New SolidBrush(mbColor), lrf)
    End Sub
    ''' <summary>
    ''' Fills the panel with the waypoint background color whose index is stored in emGPXInfo,
    ''' looked up through retColor.
    ''' </summary>
    Private Sub PanelWayPointBackColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lrf As New RectangleF
        lrf.Width = DirectCast(sender, Panel).ClientRectangle.Width
        lrf.Height = DirectCast(sender, Panel).ClientRectangle.Height
        lrf.X = 0
        lrf.Y = 0
        Dim mbColor As Color = ToColor(retColor(emGPXInfo.GPXWayPointBackColorIndex))
        e.Graphics.FillRectangle(New SolidBrush(mbColor), lrf)
    End Sub
    ''' <summary>
    ''' Switches the dialog between GPX and GPS modes: GPX-only controls are enabled only in GPX
    ''' mode, and the shared weight and front-order controls are loaded with that mode's own values.
    ''' </summary>
    Private Sub SetTrackKindEnabledChange()
        ' Keeps the check-box handlers from recording while the shared front-order box is set
        ' below.
        FlagCheck = True
        If OptGPX.Checked Then
            Label2.Enabled = True
            lblGPXFilePath.Enabled = True
            btnRef.Enabled = True
            Label4.Enabled = True
            Label5.Enabled = True
            txtStartPoint.Enabled = True
            Label6.Enabled = True
            txtEndPoint.Enabled = True
            CheckLineShow.Enabled = True
            CheckStartPointShow.Enabled = True
            lblWayPoint.Enabled = True
            CheckWayPointShow.Enabled = True
            Label12.Enabled = True
            ObjWayPointBackColor.Enabled = True
            CheckLabelTextShow.Enabled = True
            CheckLabelBackColorShow.Enabled = True
            CheckGPXGPSLineBringToFront.Checked = Not emFlagGPXLineBringToFront
            ' FlagCheck does not block this: after Shown, the weight handler stores the same index
            ' back for the current kind and moves focus to btnOK.
            ObjTrackLineWeight.SelectedIndex = emGPXInfo.GPXLineWeightIndex
            ObjCircleColor.Enabled = True
            CheckShowCircle.Enabled = True
            Label3.Enabled = True
        Else
            Label2.Enabled = False
            lblGPXFilePath.Enabled = False
            btnRef.Enabled = False
            Label4.Enabled = False
            Label5.Enabled = False
            txtStartPoint.Enabled = False
            Label6.Enabled = False
            txtEndPoint.Enabled = False
            CheckLineShow.Enabled = False
            CheckStartPointShow.Enabled = False
            lblWayPoint.Enabled = False
            CheckWayPointShow.Enabled = False
            Label12.Enabled = False
            ObjWayPointBackColor.Enabled = False
            CheckLabelTextShow.Enabled = False
            CheckLabelBackColorShow.Enabled = False
            CheckGPXGPSLineBringToFront.Checked = Not emFlagGPSLineBringToFront
            ObjTrackLineWeight.SelectedIndex = emGPSLineWeightIndex
            ObjCircleColor.Enabled = False
            CheckShowCircle.Enabled = False
            Label3.Enabled = False
        End If
        ' Repaints so the color panels show the colors of the newly selected mode.
        FlagCheck = False
        PanelTrackLineColor.Refresh()
        PanelCircleColor.Refresh()
    End Sub

    ''' <summary>
    ''' Each flag is held true while code fills its kind of control (combo boxes, check boxes,
    ''' text); the matching change handlers skip recording while it is set.
    ''' </summary>
    Private FlagCombo As Boolean
    Private FlagCheck As Boolean
    Private FlagText As Boolean
    ''' <summary>
    ''' Loads the pending values into the controls; FlagCombo and FlagCheck stay true for the whole
    ''' fill and are cleared at the end.
    ''' </summary>
    Private Sub ControlSetting()
        PanelBrush.Parent = Me
        FlagCombo = True
        FlagCheck = True

        ' Working copies of the GPS line settings; only btnNext_Click copies them back.
        emGPSLineColorIndex = m_GPSLineColorIndex
        emGPSLineWeightIndex = m_GPSLineWeightIndex

        ' Setting these raises OptGPX_CheckedChanged or OptGPSLine_CheckedChanged, which do
        ' nothing here because FlagCheck is set and the form is not yet shown.
        If m_TrackKind = EnumTrackKind.MM_GPX Then
            OptGPX.Checked = True
        Else
            OptGPSLine.Checked = True
        End If

        ' Owner-drawn list of ten weights; a stored weight index is a position in this list, from
        ' 0 (0.25pt) to 9 (6.0pt), and DrawLineWeight draws each row.
        With ObjTrackLineWeight
            .Items.Clear()
            .DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
            .BeginUpdate()
            .Items.Add("0.25pt")
            .Items.Add("0.50pt")
            .Items.Add("0.75pt")
            .Items.Add("1.0pt")
            .Items.Add("1.5pt")
            .Items.Add("2.0pt")
            .Items.Add("3.0pt")
            .Items.Add("4.0pt")
            .Items.Add("5.0pt")
            .Items.Add("6.0pt")
            If OptGPX.Checked Then
                .SelectedIndex = emGPXInfo.GPXLineWeightIndex
            Else
                .SelectedIndex = emGPSLineWeightIndex
            End If

            .EndUpdate()
            .Refresh()
        End With

        ' Eight owner-drawn waypoint background entries drawn by DrawPinMarker;
        ' GPXWayPointBackColorIndex is a position in this list.
        With ObjWayPointBackColor
            .Items.Clear()
            .DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
            .BeginUpdate()
            .Items.Add("赤色")
            .Items.Add("ピンク色")
            .Items.Add("黄色")
            .Items.Add("橙色")
            .Items.Add("水色")
            .Items.Add("青色")
            .Items.Add("緑色")
            .Items.Add("紫色")
            .SelectedIndex = emGPXInfo.GPXWayPointBackColorIndex
            .EndUpdate()
            .Refresh()
        End With

        CheckLineShow.Checked = emGPXInfo.FlagLineShow
        CheckStartPointShow.Checked = emGPXInfo.FlagStartPointShow
        CheckWayPointShow.Checked = emGPXInfo.FlagWayPointShow
        CheckLabelTextShow.Checked = emGPXInfo.FlagLabelTextShow
        CheckLabelBackColorShow.Checked = emGPXInfo.FlagLabelBackColorShow
        ' Lays each color panel over the face of its combo box, so the panel, not the combo, shows
        ' the chosen color.
        PanelColorInitialSetting(PanelTrackLineColor, ObjTrackLineColor)
        PanelColorInitialSetting(PanelCircleColor, ObjCircleColor)

        ' Reads the path from m_GPXInfo, which Load assigned to emGPXInfo just before.
        lblGPXFilePath.Text = m_GPXInfo.strGPXFilePath
        txtStartPoint.Text = emGPXInfo.strStartPointLabel
        txtEndPoint.Text = emGPXInfo.strEndPointLabel

        CheckShowCircle.Checked = emGPXInfo.FlagCircleShow
        ' Called last so the enabled states and the shared weight and front-order controls match
        ' the mode chosen above.
        SetTrackKindEnabledChange()

        FlagCombo = False
        FlagCheck = False

    End Sub
    ''' <summary>
    ''' Places the panel inside the combo with a 3 px inset on each side; for example a 120 by 21
    ''' combo gives a 97 by 15 panel at the combo's Left + 3 and Top + 3.
    ''' </summary>
    Public Sub PanelColorInitialSetting(ByVal PanelColor As Panel, ByVal ComboColor As ComboBoxEx)
        Dim sT As Integer = 3
        With PanelColor
            .Left = ComboColor.Left + sT
            .Top = ComboColor.Top + sT
            .Width = ComboColor.Width - (2 * sT) - 17 'div 17 ﾙｰﾌﾟﾎﾞﾀﾝ除く
            .Height = ComboColor.Height - (2 * sT)
            .BackColor = Color.White
            .BringToFront()
            .Visible = True
            .Refresh()
        End With

    End Sub
    ''' <summary>
    ''' Lays out the palette, puts it just above its target combo (left edges aligned for the track
    ''' line, right edges aligned for the circle) and frames the swatch of the current color.
    ''' </summary>
    Private Sub PanelBrushShow()
        Dim SL As Integer
        Dim ST As Integer
        Dim SW As Integer
        Dim SH As Integer
        Dim SelectedLabel As Label = Nothing
        ' Layout sets PanelBrush.Height, which the positions below subtract, so it must come
        ' first.
        ArrangelblBrush()
        If BrushSelect = EnumBrushSelect.mm_TrackLineColor Then
            With PanelBrush
                .Left = ObjTrackLineColor.Left
                .Top = ObjTrackLineColor.Top - .Height
            End With
            If OptGPX.Checked Then
                ' An index of -1 means there is no current color, so no swatch is framed.
                If emGPXInfo.GPXLineColorIndex >= 0 Then
                    SelectedLabel = lblBrush(emGPXInfo.GPXLineColorIndex)
                End If
            Else
                If emGPSLineColorIndex >= 0 Then
                    SelectedLabel = lblBrush(emGPSLineColorIndex)
                End If

            End If

        ElseIf BrushSelect = EnumBrushSelect.mm_CircleColor Then
            With PanelBrush
                .Left = ObjCircleColor.Left + ObjCircleColor.Width - .Width
                .Top = ObjCircleColor.Top - .Height
            End With
            If emGPXInfo.GPXCircleColorIndex >= 0 Then
                SelectedLabel = lblBrush(emGPXInfo.GPXCircleColorIndex)
            End If

        End If
        PanelBrush.Visible = True
        PanelBrush.BringToFront()
        FlagPanelBrushShow = True
        ' Example: swatch 16 sits at Left 10 and Top 55 (row 2, column 0), giving SL 8, ST 53, SW
        ' 25, SH 70 and a 17 by 17 frame. With no selection all four stay 0, the rectangle is
        ' empty and PanelBrush_Paint draws no frame.
        If Not SelectedLabel Is Nothing Then
            With SelectedLabel
                SL = .Left - 2 : ST = .Top - 2
                SW = .Left + .Width : SH = .Top + .Height
            End With
        End If
        SelectedLabelColorRect = Nothing
        SelectedLabelColorRect = New Rectangle(SL, ST, SW - SL, SH - ST)
        PanelBrush.Refresh()

    End Sub
    Private Sub PanelBrushVisibleFalse()
        PanelBrush.Visible = False
        FlagPanelBrushShow = False

    End Sub
    ''' <summary>
    ''' A click on the combo toggles the palette: it closes it if it is open, otherwise it opens it
    ''' for the track line color.
    ''' </summary>
    Private Sub ObjTrackLineColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjTrackLineColor.ComboLButtonDown

        If FlagPanelBrushShow Then
            PanelBrushVisibleFalse()
            Exit Sub
        End If
        BrushSelect = EnumBrushSelect.mm_TrackLineColor
        PanelBrushShow()

    End Sub
    ''' <summary>
    ''' Opens only while the circle is shown; SetTrackKindEnabledChange disables ObjCircleColor in
    ''' GPS mode.
    ''' </summary>
    Private Sub ObjCircleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjCircleColor.ComboLButtonDown
        If FlagPanelBrushShow Then
            PanelBrushVisibleFalse()
            Exit Sub
        End If
        If CheckShowCircle.Checked Then
            BrushSelect = EnumBrushSelect.mm_CircleColor
            PanelBrushShow()
        End If

    End Sub

    Private Sub ObjWayPointBackColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjWayPointBackColor.DrawItem
        DrawPinMarker(sender, e)
    End Sub
    ''' <summary>
    ''' Draws one waypoint row: a pin image from ImageListPinMarker at the row's left edge and the
    ''' item text 7 px after it. While the combo is disabled, every row uses the last image and gray
    ''' text. Index -1 carries no item, so nothing is drawn.
    ''' </summary>
    Private Sub DrawPinMarker(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        If e.Index = -1 Then Exit Sub

        '背景色を描画
        e.DrawBackground()

        'Focus用四角形を描画
        e.DrawFocusRectangle()

        '描画品質を最高に設定
        e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

        '描画先とItem描画位置を決定
        Dim r As Rectangle = e.Bounds
        Dim Index As Integer = e.Index
        Dim ForeColor As Color = e.ForeColor
        If Not DirectCast(sender, ComboBox).Enabled Then
            Index = ImageListPinMarker.Images.Count - 1
            ForeColor = Color.Gray
        End If
        ImageListPinMarker.Draw(e.Graphics, r.Left, r.Top, Index)

        e.Graphics.DrawString(DirectCast(sender, ComboBox).Items(e.Index).ToString(), e.Font, New SolidBrush(ForeColor), (r.Left + 7 + ImageListPinMarker.Images(Index).Width), (r.Top))

    End Sub
    ''' <summary>
    ''' Ignored before Shown and while ControlSetting fills the list; otherwise records the
    ''' position, closes the palette and moves focus to btnOK.
    ''' </summary>
    Private Sub ObjWayPointBackColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjWayPointBackColor.SelectedIndexChanged
        If FlagFormShown AndAlso Not FlagCombo Then
            PanelBrushVisibleFalse()
            emGPXInfo.GPXWayPointBackColorIndex = DirectCast(sender, ComboBox).SelectedIndex
            btnOK.Select()
        End If

    End Sub


    Private Sub ObjTrackLineWeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjTrackLineWeight.DrawItem
        DrawLineWeight(sender, e)
    End Sub
    ''' <summary>
    ''' Draws a weight row: items 0 to 2 share image 0, items 3 and 4 share image 1, and items 5 to
    ''' 9 use images 2 to 6 (index - 3), so ImageListLineWeight needs at least seven images. The
    ''' text starts 7 px past the image.
    ''' </summary>
    Private Sub DrawLineWeight(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        If e.Index = -1 Then Exit Sub

        '背景色を描画
        e.DrawBackground()

        'Focus用四角形を描画
        e.DrawFocusRectangle()

        '描画品質を最高に設定
        e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

        '描画先とItem描画位置を決定
        Dim r As Rectangle = e.Bounds

        '画像を描画する
        Select Case e.Index
            Case 0, 1, 2
                ImageListLineWeight.Draw(e.Graphics, r.Left, r.Top, 0)
                e.Graphics.DrawString(DirectCast(sender, ComboBox).Items(e.Index).ToString(), e.Font, New SolidBrush(e.ForeColor), r.Left + 7 + ImageListLineWeight.Images(0).Width, r.Top)
            Case 3, 4
                ImageListLineWeight.Draw(e.Graphics, r.Left, r.Top, 1)
                e.Graphics.DrawString(DirectCast(sender, ComboBox).Items(e.Index).ToString(), e.Font, New SolidBrush(e.ForeColor), r.Left + 7 + ImageListLineWeight.Images(1).Width, r.Top)
            Case 5, 6, 7, 8, 9
                ImageListLineWeight.Draw(e.Graphics, r.Left, r.Top, e.Index - 3)
                e.Graphics.DrawString(DirectCast(sender, ComboBox).Items(e.Index).ToString(), e.Font, New SolidBrush(e.ForeColor), r.Left + 7 + ImageListLineWeight.Images(e.Index - 3).Width, r.Top)
        End Select

    End Sub
    ''' <summary>
    ''' Draws a pen-style row with one image per item index and the text 7 px past it;
    ''' ImageListPenStyle needs an image for each item.
    ''' </summary>
    Private Sub DrawPenStyle(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        If e.Index = -1 Then Exit Sub

        Dim imgWidth As Integer = ImageListPenStyle.Images(e.Index).Width

        '背景色を描画
        e.DrawBackground()

        'Focus用四角形を描画
        e.DrawFocusRectangle()

        '描画品質を最高に設定
        e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

        '描画先とItem描画位置を決定
        Dim r As Rectangle = e.Bounds

        ImageListPenStyle.Draw(e.Graphics, r.Left, r.Top, e.Index)
        e.Graphics.DrawString(DirectCast(sender, ComboBox).Items(e.Index).ToString(), e.Font, New SolidBrush(e.ForeColor), r.Left + 7 + ImageListPenStyle.Images(e.Index).Width, r.Top)

    End Sub
    Private Sub ObjTrackLineWeight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ObjTrackLineWeight.MouseDown
        PanelBrushVisibleFalse()
    End Sub
    Private Sub ObjTrackPenStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        DrawPenStyle(sender, e)
    End Sub
    Private Sub ObjTrackPenStyle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        PanelBrushVisibleFalse()
    End Sub

    ''' <summary>
    ''' OK button. GPX mode needs a file path; GPS mode opened from frmGoogleMap needs at least two
    ''' entries in GPSIdo, or the form closes with Cancel.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        PanelBrushVisibleFalse()
        If OptGPX.Checked Then
            If emGPXInfo.strGPXFilePath = String.Empty Then
                MessageBox.Show("GXPファイルが設定されていません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        Else
            If Me.Owner.Name = "frmGoogleMap" Then

                ' An upper bound of -1 means no entries; 0 means exactly one.
                If GetUbound(GPSIdo) = -1 Then
                    MessageBox.Show("緯度・経度情報付き写真がありません。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ReturnDialog = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                ElseIf GetUbound(GPSIdo) = 0 Then
                    MessageBox.Show("緯度・経度情報付き写真が一枚しかありません。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ReturnDialog = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                End If
            End If

        End If
        ' OptGoogle_Map is visible only while its group is, and Load shows the group only for
        ' owner frmMain, so other owners leave m_MapKind unchanged.
        If OptGoogle_Map.Visible Then
            If OptGoogle_Map.Checked Then
                m_MapKind = EnumMapKind.MM_GoogleMap
            Else
                m_MapKind = m_OldDensiMapKind
            End If
        End If

        ' Only the selected mode is written back; pending edits made to the other mode are
        ' dropped.
        ReturnDialog = Windows.Forms.DialogResult.OK

        If OptGPX.Checked Then
            m_GPXInfo = emGPXInfo
            m_TrackKind = EnumTrackKind.MM_GPX
            ' The check box holds the inverse of the stored flag, so it is negated on the way out
            ' just as on the way in.
            m_FlagGPXLineBringToFront = Not CheckGPXGPSLineBringToFront.Checked
        Else
            m_TrackKind = EnumTrackKind.MM_GPSLIne
            m_FlagGPSLineBringToFront = Not CheckGPXGPSLineBringToFront.Checked
            m_GPSLineColorIndex = emGPSLineColorIndex
            m_GPSLineWeightIndex = emGPSLineWeightIndex
        End If

        Me.Close()
    End Sub
    ''' <summary>
    ''' Cancel button: closes the palette and reports Cancel.
    ''' </summary>
    Private Sub btn戻る_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        PanelBrushVisibleFalse()
        ReturnDialog = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Picks a GPX file, keeps its folder and name for the next dialog, and refills the start and
    ''' end label boxes from the file's waypoint labels through GetGPXWayPointLabelName.
    ''' </summary>
    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRef.Click
        Dim ofD As OpenFileDialog
        Dim strT As String

        PanelBrushVisibleFalse()

        ofD = New OpenFileDialog()
        ofD.InitialDirectory = m_strGPXFolderPath
        ofD.FileName = m_strGPXFileName
        ofD.Filter = "GPXファイル(*.gpx)|*.gpx"
        ofD.FilterIndex = 1
        ofD.Title = "GPXファイルを指定し、開いてください"
        ofD.CheckFileExists = True
        ofD.CheckPathExists = True
        ofD.RestoreDirectory = True
        ' Cancelling the file dialog also closes this settings form, with ReturnDialog left as it
        ' was.
        If ofD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strT = ofD.FileName
        Else
            ofD.Dispose()
            Me.Close()
            Exit Sub
        End If
        ' Lets pending messages, such as repaints, run after the file dialog closes and before the
        ' file is read.
        Application.DoEvents()

        m_strGPXFolderPath = System.IO.Path.GetDirectoryName(strT)
        m_strGPXFileName = System.IO.Path.GetFileName(strT)
        emGPXInfo.strGPXFilePath = strT

        lblGPXFilePath.Text = strT
        ' Filled by GetGPXWayPointLabelName with GPXLabelName entries.
        Dim GPXPoint As ArrayList = Nothing
        GetGPXWayPointLabelName(strT, GPXPoint)
        Dim i As Integer

        Dim GPXLabelName As GPXLabelName

        txtStartPoint.Text = String.Empty
        txtEndPoint.Text = String.Empty
        ' Each entry adds one line ending in CRLF; two entries give "A" CRLF "B" CRLF. With no
        ' entries the boxes and the labels in emGPXInfo are cleared.
        If GetUboundArrayList(GPXPoint) >= 0 Then
            For i = 0 To GetUboundArrayList(GPXPoint)
                GPXLabelName = CType(GPXPoint(i), GPXLabelName)
                txtStartPoint.Text += GPXLabelName.strStartPointLabel & vbCrLf
                txtEndPoint.Text += GPXLabelName.strEndPointLabel & vbCrLf
            Next i
            emGPXInfo.strStartPointLabel = txtStartPoint.Text
            emGPXInfo.strEndPointLabel = txtEndPoint.Text
        Else
            emGPXInfo.strStartPointLabel = String.Empty
            emGPXInfo.strEndPointLabel = String.Empty
        End If


        ofD.Dispose()
    End Sub


    ''' <summary>
    ''' Records the weight position for the current track kind; ignored before Shown and while
    ''' ControlSetting fills the list.
    ''' </summary>
    Private Sub ObjTrackLineWeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjTrackLineWeight.SelectedIndexChanged
        If FlagFormShown AndAlso Not FlagCombo Then
            PanelBrushVisibleFalse()
            If OptGPX.Checked Then
                emGPXInfo.GPXLineWeightIndex = DirectCast(sender, ComboBox).SelectedIndex
            Else
                emGPSLineWeightIndex = DirectCast(sender, ComboBox).SelectedIndex
            End If
            btnOK.Select()
        End If

    End Sub

    ''' <summary>
    ''' Like the other check-box handlers below, stores the box state into emGPXInfo only after
    ''' Shown and outside programmatic fills, and closes the palette.
    ''' </summary>
    Private Sub CheckLabelBackColorShow_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLabelBackColorShow.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            PanelBrushVisibleFalse()
            emGPXInfo.FlagLabelBackColorShow = DirectCast(sender, CheckBox).Checked
        End If
    End Sub

    Private Sub CheckLabelTextShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLabelTextShow.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            PanelBrushVisibleFalse()
            emGPXInfo.FlagLabelTextShow = DirectCast(sender, CheckBox).Checked
        End If
    End Sub

    Private Sub CheckLineShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckLineShow.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            PanelBrushVisibleFalse()
            emGPXInfo.FlagLineShow = DirectCast(sender, CheckBox).Checked
        End If
    End Sub

    Private Sub CheckStartPointShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckStartPointShow.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            PanelBrushVisibleFalse()
            emGPXInfo.FlagStartPointShow = DirectCast(sender, CheckBox).Checked
        End If
    End Sub

    Private Sub CheckWayPointShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckWayPointShow.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            PanelBrushVisibleFalse()
            emGPXInfo.FlagWayPointShow = DirectCast(sender, CheckBox).Checked
        End If
    End Sub

    ''' <summary>
    ''' Hides the palette when it loses focus, just as PanelBrushVisibleFalse does.
    ''' </summary>
    Private Sub PanelBrush_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelBrush.LostFocus
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
    End Sub

    ''' <summary>
    ''' Draws a raised 3D border, then the frame that PanelBrushShow computed around the current
    ''' swatch.
    ''' </summary>
    Private Sub PanelBrush_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBrush.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

        If lblBrush(0).Enabled Then
            If Not SelectedLabelColorRect.IsEmpty Then
                e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a palette index from 0 to 39 to a color value built with RGB, with red in the low byte:
    ''' index 16, RGB(&amp;HFF, &amp;H0, &amp;H0), returns 255, and index 13, RGB(&amp;H0, &amp;H0,
    ''' &amp;HFF), returns 16711680. -1 returns -1; any other index outside 0 to 39 matches no Case,
    ''' and the function returns Integer's default of 0.
    ''' </summary>
    Public Function retColor(ByVal emColorIndex As Integer) As Integer
        If emColorIndex <> -1 Then
            Select Case emColorIndex
                Case 0
                    Return RGB(&H0, &H0, &H0)
                Case 1
                    Return RGB(&H99, &H33, &H0)
                Case 2
                    Return RGB(&H33, &H33, &H0)
                Case 3
                    Return RGB(&H0, &H33, &H0)
                Case 4
                    Return RGB(&H0, &H33, &H66)
                Case 5
                    Return RGB(&H0, &H0, &H80)
                Case 6
                    Return RGB(&H33, &H33, &H99)
                Case 7
                    Return RGB(&H33, &H33, &H33)
                Case 8
                    Return RGB(&H80, &H0, &H0)
                Case 9
                    Return RGB(&HFF, &H66, &H0)
                Case 10
                    Return RGB(&H80, &H80, &H0)
                Case 11
                    Return RGB(&H0, &H80, &H0)
                Case 12
                    Return RGB(&H0, &H80, &H80)
                Case 13
                    Return RGB(&H0, &H0, &HFF)
                Case 14
                    Return RGB(&H66, &H66, &H99)
                Case 15
                    Return RGB(&H80, &H80, &H80)
                Case 16
                    Return RGB(&HFF, &H0, &H0)
                Case 17
                    Return RGB(&HFF, &H99, &H0)
                Case 18
                    Return RGB(&H99, &HCC, &H0)
                Case 19
                    Return RGB(&H33, &H99, &H66)
                Case 20
                    Return RGB(&H33, &HCC, &HCC)
                Case 21
                    Return RGB(&H33, &H66, &HFF)
                Case 22
                    Return RGB(&H80, &H0, &H80)
                Case 23
                    Return RGB(&H96, &H96, &H96)
                Case 24
                    Return RGB(&HFF, &H0, &HFF)
                Case 25
                    Return RGB(&HFF, &HCC, &H0)
                Case 26
                    Return RGB(&HFF, &HFF, &H0)
                Case 27
                    Return RGB(&H0, &HFF, &H0)
                Case 28
                    Return RGB(&H0, &HFF, &HFF)
                Case 29
                    Return RGB(&H0, &HCC, &HFF)
                Case 30
                    Return RGB(&H99, &H33, &H66)
                Case 31
                    Return RGB(&HC0, &HC0, &HC0)
                Case 32
                    Return RGB(&HFF, &H99, &HCC)
                Case 33
                    Return RGB(&HFF, &HCC, &H99)
                Case 34
                    Return RGB(&HFF, &HFF, &H99)
                Case 35
                    Return RGB(&HCC, &HFF, &HCC)
                Case 36
                    Return RGB(&HCC, &HFF, &HFF)
                Case 37
                    Return RGB(&H99, &HCC, &HFF)
                Case 38
                    Return RGB(&HCC, &H99, &HFF)
                Case 39
                    Return RGB(&HFF, &HFF, &HFF)
            End Select
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Both group boxes are painted by GroupBoxDraw3DStyle.
    ''' </summary>
    Private Sub GroupBox1_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox2.Paint
        GroupBoxDraw3DStyle(DirectCast(sender, GroupBox), e.Graphics)
    End Sub

    ''' <summary>
    ''' After Shown, selecting either kind reloads the shared controls for it; the event for the
    ''' button being cleared is skipped, so the switch runs only once.
    ''' </summary>
    Private Sub OptGPX_CheckedChanged(sender As Object, e As EventArgs) Handles OptGPX.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            If DirectCast(sender, RadioButton).Checked Then
                SetTrackKindEnabledChange()

            End If
        End If

    End Sub

    Private Sub OptGPSLine_CheckedChanged(sender As Object, e As EventArgs) Handles OptGPSLine.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            If DirectCast(sender, RadioButton).Checked Then
                SetTrackKindEnabledChange()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the inverse of the box into the flag of the current track kind.
    ''' </summary>
    Private Sub CheckGPXGPSLineBringToFront_CheckedChanged(sender As Object, e As EventArgs) Handles CheckGPXGPSLineBringToFront.CheckedChanged
        If FlagFormShown AndAlso Not FlagCheck Then
            If OptGPX.Checked Then
                emFlagGPXLineBringToFront = Not DirectCast(sender, CheckBox).Checked
            Else
                emFlagGPSLineBringToFront = Not DirectCast(sender, CheckBox).Checked

            End If
        End If
    End Sub

    ''' <summary>
    ''' If the palette is still open, the change only closes it and is not stored; a mouse click
    ''' reaches CheckShowCircle_MouseDown first, which closes the palette beforehand.
    ''' </summary>
    Private Sub CheckShowCircle_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShowCircle.CheckedChanged
        If FlagPanelBrushShow Then
            PanelBrushVisibleFalse()
            Exit Sub
        End If
        If FlagFormShown AndAlso Not FlagCheck Then
            emGPXInfo.FlagCircleShow = DirectCast(sender, CheckBox).Checked
            ' Repaints so the circle panel switches between its color and the empty background.
            PanelCircleColor.Refresh()
        End If


    End Sub
    ''' <summary>
    ''' Draws an L-shaped connector: down from just below CheckShowCircle to the vertical middle of
    ''' Label3, then right to 2 px short of Label3. The vertical line sits 20 px plus Label3's width
    ''' to the left of ObjCircleColor.
    ''' </summary>
    Private Sub frmGPXSetting_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim mbPen As New Pen(Color.Black)
        Dim sX, sY, eX, eY As Single

        sX = ObjCircleColor.Left - Label3.Width - 20
        sY = CheckShowCircle.Top + CheckShowCircle.Height + 2
        eX = sX
        eY = Label3.Top + (Label3.Height / 2)
        e.Graphics.DrawLine(mbPen, sX, sY, eX, eY)
        sY = eY
        eX = Label3.Left - 2
        e.Graphics.DrawLine(mbPen, sX, sY, eX, eY)

    End Sub

    ''' <summary>
    ''' Closes the palette before the click toggles the box, so that CheckShowCircle_CheckedChanged
    ''' goes on to record the change.
    ''' </summary>
    Private Sub CheckShowCircle_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckShowCircle.MouseDown

        If FlagPanelBrushShow Then
            PanelBrushVisibleFalse()
        End If
    End Sub
End Class
