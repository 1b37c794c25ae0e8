''' <summary>
''' Lets the user choose how photo locations are drawn (a map marker with or without a direction
''' arrow, or a thumbnail image) and previews the choice in PicImage. On Load, FormatSetting copies
''' the shared settings in cPublicVar into the radio buttons, combo box and check box. FlagFormShown
''' stays off until Shown, so painting and the guarded change handlers skip the programmatic changes
''' made during Load. Each option change calls PicImage.Refresh, whose Paint handler rebuilds the
''' whole preview in DrawImage from the current control states. OK writes the controls back through
''' SetPublicVar and sets mDrawPicture.m_ReturnDialog; Cancel or the close box leaves cPublicVar
''' unchanged apart from the saved window position.
''' </summary>
Public Class frmMarkerSetting

    ''' <summary>
    ''' Stays False until the Shown event, so Paint and the guarded CheckedChanged handlers do
    ''' nothing while Load is still setting the controls.
    ''' </summary>
    Dim FlagFormShown As Boolean
    ''' <summary>
    ''' Working copy of the outline color in the integer form cPublicVar uses; the color dialog
    ''' edits it, and it is copied back to cPublicVar.m_RGBOuterColor only when OK is pressed.
    ''' </summary>
    Dim emRGBOuterColor As Integer


    ''' <summary>
    ''' Rebuilds the preview from the current control states, not from cPublicVar. It draws either a
    ''' marker bitmap scaled by 1.2 with an optional direction arrow and a sample label, or a
    ''' thumbnail scaled by 1.1 to 1.5 with an optional outline.
    ''' </summary>
    Private Sub DrawImage(ByVal g As Graphics)
        Dim DrawBaseImage As Bitmap = Nothing
        Dim DrawDirectoryImage As Bitmap = Nothing
        Dim emMarkerType As cPublicVar.EnumMarkerKind
        Dim FlagDirection As Boolean
        Dim emDispMarkerString As cPublicVar.EnumMarkerStringKind
        Dim FlagDrawOuterLine As Boolean
        Dim ThumbImage As Bitmap = Nothing
        Dim DrawRatio As Single = 1.0!
        Dim DrawWidth As Single
        Dim DrawHeight As Single
        Dim ClientWidth As Single
        Dim ClientHeight As Single
        Dim strString As String = String.Empty

        ClientWidth = PicImage.ClientRectangle.Width
        ClientHeight = PicImage.ClientRectangle.Height

        ' The marker kind and direction flag are derived the same way SetPublicVar derives them,
        ' so the preview matches what OK will save.
        If OptMarkerWithDirection.Checked Then
            emMarkerType = cPublicVar.EnumMarkerKind.MM_Marker
            FlagDirection = True
        ElseIf OptMarkerWithoutDirection.Checked Then
            emMarkerType = cPublicVar.EnumMarkerKind.MM_Marker
            FlagDirection = False
        Else
            emMarkerType = cPublicVar.EnumMarkerKind.MM_Image
        End If

        ' In marker mode, MM_NoShow is the fallback when no label option is checked, and it
        ' suppresses the whole marker drawing below.
        If emMarkerType = cPublicVar.EnumMarkerKind.MM_Marker Then
            If OptMarkerWithNo.Checked Then
                emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_Number
                strString = "120"
            ElseIf OptMarkerWithFileName.Checked Then
                emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_FileName
                If CheckShowExtention.Checked = True Then
                    strString = "IMG_0012.JPG"
                Else
                    strString = "IMG_0012"
                End If
            ElseIf OptOnlyMarker.Checked Then
                emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_NoString
            Else
                emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_NoShow
            End If
            If emDispMarkerString <> cPublicVar.EnumMarkerStringKind.MM_NoShow Then
                If OptMarkerLarge.Checked = True Then
                    DrawBaseImage = My.Resources.mapmarker_green_H12mm.ToBitmap
                Else
                    DrawBaseImage = My.Resources.mapmarker_green_H08mm
                End If
                If FlagDirection = True Then
                    DrawDirectoryImage = My.Resources.撮影方向063_63輪郭入り選択写真用.ToBitmap
                End If
                ' Worked example: a 30 × 40 bitmap is drawn 36 × 48.
                DrawRatio = 1.2
                DrawWidth = DrawBaseImage.Width * DrawRatio
                DrawHeight = DrawBaseImage.Height * DrawRatio
                ' The x position (ClientWidth - DrawWidth / 2) / 2 puts the point a quarter of the
                ' marker's width in from its left edge on the horizontal center. With a 200-pixel
                ' box and DrawWidth 40, the marker spans 90 to 130 and that point lands at 100.
                ' Vertically the marker is centered, so its bottom edge sits at ClientHeight / 2 +
                ' DrawHeight / 2.
                g.DrawImage(DrawBaseImage, (ClientWidth - DrawWidth / 2) / 2, (ClientHeight - DrawHeight) / 2, DrawWidth, DrawHeight)
                DrawBaseImage.Dispose()

                If FlagDirection = True Then
                    ' Moving the origin to the marker's bottom edge at the horizontal center, then
                    ' rotating, makes the arrow (drawn centered on the origin) turn about that
                    ' point. Positive angles turn clockwise because the y axis points down.
                    g.TranslateTransform(ClientWidth / 2, ClientHeight / 2 + DrawHeight / 2)
                    g.RotateTransform(60) '北東方向
                    g.DrawImage(DrawDirectoryImage, New Rectangle(-DrawDirectoryImage.Width / 2, -DrawDirectoryImage.Height / 2,
                                                                 DrawDirectoryImage.Width, DrawDirectoryImage.Height))
                    ' Must run before the label is drawn, or the text would inherit the offset and
                    ' rotation.
                    g.ResetTransform()
                    DrawDirectoryImage.Dispose()
                End If

                Dim ss As SizeF
                Dim drawFont As Font
                drawFont = New Font("MS UI Gothic", 9)
                ' MM_NoString also reaches here but draws no text; only the number and file-name
                ' cases measure and draw a label.
                If emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_Number _
                Or emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_FileName Then
                    ss = g.MeasureString(strString, drawFont)

                    If emDispMarkerString = cPublicVar.EnumMarkerStringKind.MM_Number Then
                        ' The number is centered horizontally and raised by a fifth of the marker
                        ' height above the box's middle.
                        g.DrawString(strString, drawFont, Brushes.Black, (ClientWidth - ss.Width) / 2, (ClientHeight - ss.Height) / 2 - DrawHeight / 5)
                    Else
                        ' Index 0 means a white background and any other index draws the bare
                        ' text, the same mapping FormatSetting and SetPublicVar use for MM_White
                        ' and MM_Transparent.
                        If ObjBackColor.SelectedIndex = 0 Then
                            Dim p As Drawing2D.GraphicsPath
                            Dim rect As RectangleF
                            ' The label box starts at center + DrawWidth / 4, which is the
                            ' horizontal midpoint of the marker as placed above (110 in the
                            ' 200-pixel, width-40 example). It is 3 pixels larger than the
                            ' measured text each way, and its top is 7 pixels above the number's
                            ' text line.
                            rect = New RectangleF(
                                        ClientWidth / 2 + DrawWidth / 2 - DrawWidth * 0.25,
                                        (ClientHeight - ss.Height) / 2 - DrawHeight / 5 - 7,
                                        ss.Width + 3, ss.Height + 3)
                            p = GetRoundRect(rect, 6)
                            Dim drawBrush As New SolidBrush(Color.White)
                            g.FillPath(drawBrush, p)
                            drawBrush.Dispose()

                            Dim drawPen As New Pen(Color.Gray, 1.0F)
                            g.DrawPath(drawPen, p)
                            drawPen.Dispose()
                            p.Dispose()

                            Dim ff As New StringFormat()
                            ff.Alignment = StringAlignment.Center
                            ff.LineAlignment = StringAlignment.Center
                            ' Passing the rectangle with centered alignment keeps the text in the
                            ' middle of the padded, rounded box.
                            g.DrawString(strString, drawFont, Brushes.Black, rect, ff)
                            ff.Dispose()
                        Else
                            ' Without a background, the text starts at the same x as the white box
                            ' but only 1 pixel above the number's line instead of 7.
                            g.DrawString(strString, drawFont, Brushes.Black, ClientWidth / 2 + DrawWidth / 2 - DrawWidth * 0.25, (ClientHeight - ss.Height) / 2 - DrawHeight / 5 - 1)
                        End If
                    End If
                End If
                drawFont.Dispose()
            End If
        Else
            ' Image mode: the thumbnail scale grows 1.1, 1.2, 1.3, 1.4, 1.5 across the five size
            ' options. The three largest options share one resource bitmap and differ only by
            ' scale.
            If OptImageWithBorder.Checked = True Then
                FlagDrawOuterLine = True
            Else
                FlagDrawOuterLine = False
            End If
            If OptImageSmall.Checked = True Then
                DrawRatio = 1.1
                ThumbImage = My.Resources.画像_小_2
            ElseIf OptImageMedium.Checked = True Then
                DrawRatio = 1.2
                ThumbImage = My.Resources.画像_中_2
            ElseIf OptImageLarge.Checked = True Then
                DrawRatio = 1.3
                ThumbImage = My.Resources.画像_大_2
            ElseIf OptImageLargeLarge.Checked = True Then
                DrawRatio = 1.4
                ThumbImage = My.Resources.画像_大_2
            ElseIf OptImageSuperLarge.Checked = True Then
                DrawRatio = 1.5
                ThumbImage = My.Resources.画像_大_2
            End If
            ' A 60 × 45 thumbnail at the medium ratio 1.2 is drawn 72 × 54, centered in the box.
            DrawWidth = ThumbImage.Width * DrawRatio
            DrawHeight = ThumbImage.Height * DrawRatio
            g.DrawImage(ThumbImage, (ClientWidth - DrawWidth) / 2, (ClientHeight - DrawHeight) / 2, DrawWidth, DrawHeight)
            If FlagDrawOuterLine Then
                Dim MyPen As Pen
                MyPen = New Pen(cPublicVar.ToColor(emRGBOuterColor), 1)
                ' The outline uses the working color emRGBOuterColor, so a color picked in the
                ' dialog shows here before OK is pressed.
                g.DrawRectangle(MyPen, New Rectangle((ClientWidth - DrawWidth) / 2, (ClientHeight - DrawHeight) / 2, DrawWidth, DrawHeight))
            End If
            ThumbImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Builds a closed rounded-rectangle path, going clockwise from the top-left. Each corner is a
    ''' 90-degree arc inside a square of side 2 × radius, and straight edges join the arcs. The
    ''' radius should be at most half the rectangle's width and height, or the corner arcs overlap.
    ''' The caller disposes the returned path.
    ''' </summary>
    Private Function GetRoundRect(ByVal rect As RectangleF, ByVal radius As Single) As Drawing2D.GraphicsPath
        Dim p As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        p.StartFigure()

        ' GDI+ measures angles clockwise from the positive x axis, so a start of 180 sweeping 90
        ' traces the top-left corner from the left side up to the top. The later arcs start at
        ' 270, 0 and 90 for the other corners in turn.
        p.AddArc(rect.Left, rect.Top, radius * 2, radius * 2, 180, 90)
        p.AddLine(rect.Left + radius, rect.Top,
                    rect.Right - radius, rect.Top)

        p.AddArc(rect.Right - radius * 2, rect.Top,
                    radius * 2, radius * 2, 270, 90)
        p.AddLine(rect.Right, rect.Top + radius,
                    rect.Right, rect.Bottom - radius)

        p.AddArc(rect.Right - radius * 2, rect.Bottom - radius * 2,
                    radius * 2, radius * 2, 0, 90)
        p.AddLine(rect.Right - radius, rect.Bottom,
                    rect.Left + radius, rect.Bottom)

        p.AddArc(rect.Left, rect.Bottom - radius * 2,
                    radius * 2, radius * 2, 90, 90)
        p.AddLine(rect.Left, rect.Bottom - radius,
                    rect.Left, rect.Top + radius)

        p.CloseFigure()
        Return p
    End Function

    ''' <summary>
    ''' Drawing waits for Shown; Refresh calls made during Load reach here and exit.
    ''' </summary>
    Private Sub PicImage_Paint(sender As Object, e As PaintEventArgs) Handles PicImage.Paint
        If FlagFormShown = False Then Exit Sub

        DrawImage(e.Graphics)
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when a radio is cleared and when it is set, so the Checked test
    ''' limits SetFrame and the redraw to the newly selected button. This handler has no
    ''' FlagFormShown guard and so also runs during Load, where Paint exits on the flag.
    ''' </summary>
    Private Sub OptMarkerWithDirection_CheckedChanged(sender As Object, e As EventArgs) Handles OptMarkerWithDirection.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            SetFrame()
            PicImage.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Defaulting m_ReturnDialog to Cancel makes any close other than OK, including the window's
    ''' close box, report Cancel.
    ''' </summary>
    Private Sub frmMarkerSetting_Load(sender As Object, e As EventArgs) Handles Me.Load
        FlagFormShown = False
        FormatSetting()
        mDrawPicture.m_ReturnDialog = DialogResult.Cancel
        ' With no saved position, the form is placed at half the difference between frmMain's size
        ' and its own. Otherwise the last position saved by FormClosing is reused.
        If cPublicVar.m_frmMarkerSettingTop = cPublicVar.m_InValidValue Or cPublicVar.m_frmMarkerSettingTop = cPublicVar.m_InValidValue Then
            cPublicVar.m_frmMarkerSettingLeft = (frmMain.Width - Me.Width) / 2
            cPublicVar.m_frmMarkerSettingTop = (frmMain.Height - Me.Height) / 2
        End If
        Me.Location = New Point(cPublicVar.m_frmMarkerSettingLeft, cPublicVar.m_frmMarkerSettingTop)
    End Sub

    ''' <summary>
    ''' Setting the flag before Refresh lets the first preview be painted once all controls hold
    ''' their loaded values.
    ''' </summary>
    Private Sub frmMarkerSetting_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        FlagFormShown = True
        PicImage.Refresh()
    End Sub

    ''' <summary>
    ''' Click only redraws; enabling the file-name controls is left to the CheckedChanged handler
    ''' below.
    ''' </summary>
    Private Sub OptMarkerWithFileName_Click(sender As Object, e As EventArgs) Handles OptMarkerWithFileName.Click
        PicImage.Refresh()
    End Sub

    ''' <summary>
    ''' Uses Click rather than CheckedChanged. Click comes after the radio is checked, so the
    ''' Checked test passes for a user click.
    ''' </summary>
    Private Sub OptMarkerWithoutDirection_Click(sender As Object, e As EventArgs) Handles OptMarkerWithoutDirection.Click
        If CType(sender, RadioButton).Checked Then
            SetFrame()
            PicImage.Refresh()
        End If
    End Sub

    Private Sub OptIMage_CheckedChanged(sender As Object, e As EventArgs) Handles OptIMage.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            SetFrame()
            PicImage.Refresh()
        End If
    End Sub

    Private Sub OptMarkerWithNo_Click(sender As Object, e As EventArgs) Handles OptMarkerWithNo.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptOnlyMarker_Click(sender As Object, e As EventArgs) Handles OptOnlyMarker.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptNoShow_Click(sender As Object, e As EventArgs)
        PicImage.Refresh()
    End Sub

    Private Sub OptMarkerLarge_Click(sender As Object, e As EventArgs) Handles OptMarkerLarge.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptMarkerSmall_Click(sender As Object, e As EventArgs) Handles OptMarkerSmall.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptMapWithBorder_Click(sender As Object, e As EventArgs) Handles OptImageWithBorder.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptMapWithoutBorder_Click(sender As Object, e As EventArgs) Handles OptImageWithoutBorder.Click
        PicImage.Refresh()
    End Sub

    ''' <summary>
    ''' Swaps which group boxes are visible: marker options and marker size for either marker mode,
    ''' image options and image size for image mode. If no mode radio is checked, visibility stays
    ''' as it is.
    ''' </summary>
    Private Sub SetFrame()
        If OptMarkerWithDirection.Checked Or OptMarkerWithoutDirection.Checked Then
            FrameMarker.Visible = True
            FrameMarker.Refresh()
            FrameMarkerSize.Visible = True
            FrameMarkerSize.Refresh()
            FrameImage.Visible = False
            FrameImage.Refresh()
            FrameImageSize.Visible = False
            FrameImageSize.Refresh()
        ElseIf OptIMage.Checked Then
            FrameMarker.Visible = False
            FrameMarker.Refresh()
            FrameMarkerSize.Visible = False
            FrameMarkerSize.Refresh()
            FrameImage.Visible = True
            FrameImage.Refresh()
            FrameImageSize.Visible = True
            FrameImageSize.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Copies cPublicVar into the controls so the preview starts from the saved settings. Label
    ''' kind MM_NoShow, or a size index outside the five listed, matches no branch and leaves that
    ''' group as the designer set it. It ends with ObjBackColorEnabledChange and SetFrame, so
    ''' enabled and visible states follow the radios just set.
    ''' </summary>
    Private Sub FormatSetting()
        If cPublicVar.m_MarkerKind = cPublicVar.EnumMarkerKind.MM_Marker Then
            If cPublicVar.m_FlagDirection Then
                OptMarkerWithDirection.Checked = True
            Else
                OptMarkerWithoutDirection.Checked = True
            End If
        Else
            OptIMage.Checked = True
        End If
        If cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_Number Then
            OptMarkerWithNo.Checked = True
        ElseIf cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_FileName Then
            OptMarkerWithFileName.Checked = True
        ElseIf cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_NoString Then
            OptOnlyMarker.Checked = True
        End If
        If cPublicVar.m_FlagMarkerLargeSize Then
            OptMarkerLarge.Checked = True
        Else
            OptMarkerSmall.Checked = True
        End If
        If cPublicVar.m_FlagDrawOuterLine Then
            OptImageWithBorder.Checked = True
        Else
            OptImageWithoutBorder.Checked = True
        End If

        If cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size1 Then
            OptImageSmall.Checked = True
        ElseIf cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size2 Then
            OptImageMedium.Checked = True
        ElseIf cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size4 Then
            OptImageLarge.Checked = True
        ElseIf cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size6 Then
            OptImageLargeLarge.Checked = True
        ElseIf cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size12 Then
            OptImageSuperLarge.Checked = True
        End If

        ' Any color other than MM_White selects index 1.
        If cPublicVar.m_FileNameBackColor = cPublicVar.EnumFilenameBackColor.MM_White Then
            ObjBackColor.SelectedIndex = 0
        Else
            ObjBackColor.SelectedIndex = 1
        End If
        CheckShowExtention.Checked = cPublicVar.m_FlagShowExtention

        ObjBackColorEnabledChange()

        ' Copied into the working field so dialog edits stay local until OK.
        emRGBOuterColor = cPublicVar.m_RGBOuterColor
        LineColor.BackColor = cPublicVar.ToColor(emRGBOuterColor)
        LineColor.Refresh()

        SetFrame()
    End Sub

    ''' <summary>
    ''' The background-color combo, its label and the extension check box apply only to the
    ''' file-name label, so they are enabled only while that option is checked.
    ''' </summary>
    Private Sub ObjBackColorEnabledChange()
        If OptMarkerWithFileName.Checked = True Then
            ObjBackColor.Enabled = True
            Label3.Enabled = True
            CheckShowExtention.Enabled = True
        Else
            ObjBackColor.Enabled = False
            Label3.Enabled = False
            CheckShowExtention.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the control states into cPublicVar and is called only from OK. In image mode
    ''' m_FlagDirection is left unchanged, and if no size radio is checked, m_GoogleMapSizeIndex
    ''' keeps its old value.
    ''' </summary>
    Private Sub SetPublicVar()
        If OptMarkerWithDirection.Checked Then
            cPublicVar.m_MarkerKind = cPublicVar.EnumMarkerKind.MM_Marker
            cPublicVar.m_FlagDirection = True
        ElseIf OptMarkerWithoutDirection.Checked Then
            cPublicVar.m_MarkerKind = cPublicVar.EnumMarkerKind.MM_Marker
            cPublicVar.m_FlagDirection = False
        Else
            cPublicVar.m_MarkerKind = cPublicVar.EnumMarkerKind.MM_Image
        End If

        ' The label kind is saved even in image mode; MM_NoShow is stored when no label option is
        ' checked.
        If OptMarkerWithNo.Checked Then
            cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_Number
        ElseIf OptMarkerWithFileName.Checked Then
            cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_FileName
        ElseIf OptOnlyMarker.Checked Then
            cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_NoString
        Else
            cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_NoShow
        End If

        If OptMarkerLarge.Checked = True Then
            cPublicVar.m_FlagMarkerLargeSize = True
        Else
            cPublicVar.m_FlagMarkerLargeSize = False
        End If
        If OptImageWithBorder.Checked = True Then
            cPublicVar.m_FlagDrawOuterLine = True
        Else
            cPublicVar.m_FlagDrawOuterLine = False
        End If
        If OptImageSmall.Checked = True Then
            cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size1
        ElseIf OptImageMedium.Checked = True Then
            cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size2
        ElseIf OptImageLarge.Checked = True Then
            cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size4
        ElseIf OptImageLargeLarge.Checked = True Then
            cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size6
        ElseIf OptImageSuperLarge.Checked = True Then
            cPublicVar.m_GoogleMapSizeIndex = cPublicVar.EnumThumbNailSize.MM_Size12
        End If
        cPublicVar.m_RGBOuterColor = emRGBOuterColor

        ' The background color and extension flag are saved only while their controls are enabled,
        ' that is, while the file-name label is chosen. Otherwise the earlier values survive.
        If ObjBackColor.Enabled Then
            If ObjBackColor.SelectedIndex = 0 Then
                cPublicVar.m_FileNameBackColor = cPublicVar.EnumFilenameBackColor.MM_White
            Else
                cPublicVar.m_FileNameBackColor = cPublicVar.EnumFilenameBackColor.MM_Transparent
            End If
        End If

        If CheckShowExtention.Enabled Then
            cPublicVar.m_FlagShowExtention = CheckShowExtention.Checked
        End If
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which also saves the window position.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        mDrawPicture.m_ReturnDialog = DialogResult.OK
        SetPublicVar()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        mDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog opens on the working color. On OK the new color updates emRGBOuterColor, the
    ''' swatch and the preview; a cancelled dialog changes nothing.
    ''' </summary>
    Private Sub btnOuterColorSetting_Click(sender As Object, e As EventArgs) Handles btnOuterColorSetting.Click
        Dim objColorDialog As New ColorDialog()
        Dim curColor As Color
        curColor = cPublicVar.ToColor(emRGBOuterColor)
        objColorDialog.Color = curColor
        objColorDialog.AllowFullOpen = True
        objColorDialog.SolidColorOnly = False
        If objColorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            emRGBOuterColor = cPublicVar.FromColor(objColorDialog.Color)
            LineColor.BackColor = cPublicVar.ToColor(emRGBOuterColor)
            LineColor.Refresh()
            PicImage.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Runs for OK, Cancel and the close box alike, so the next open reuses the last position
    ''' whether or not the settings were saved.
    ''' </summary>
    Private Sub frmMarkerSetting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        cPublicVar.m_frmMarkerSettingLeft = Me.Left
        cPublicVar.m_frmMarkerSettingTop = Me.Top
    End Sub

    Private Sub GroupBox1_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox1.Paint
        mDrawPicture.GroupBoxDraw3DStyle(sender, e.Graphics)
    End Sub

    ''' <summary>
    ''' After the frame, a black connector line runs from just right of the color button to just
    ''' left of the swatch, at the button's vertical middle. With the button ending at x 100 and the
    ''' swatch starting at 130, the line runs from 101 to 126.
    ''' </summary>
    Private Sub FrameImage_Paint(sender As Object, e As PaintEventArgs) Handles FrameImage.Paint
        mDrawPicture.GroupBoxDraw3DStyle(sender, e.Graphics)

        Dim p As Pen
        p = New Pen(Color.Black, 1)
        Dim b As Single = 2
        Dim x1, y1, x2, y2 As Single
        x1 = btnOuterColorSetting.Left + btnOuterColorSetting.Width + b - 1
        y1 = btnOuterColorSetting.Top + btnOuterColorSetting.Height / 2 - 1
        x2 = LineColor.Left - b * 2
        y2 = y1
        e.Graphics.DrawLine(p, x1, y1, x2, y2)
        p.Dispose()
    End Sub

    Private Sub FrameImageSize_Paint(sender As Object, e As PaintEventArgs) Handles FrameImageSize.Paint
        mDrawPicture.GroupBoxDraw3DStyle(sender, e.Graphics)
    End Sub

    Private Sub FrameMarker_Paint(sender As Object, e As PaintEventArgs) Handles FrameMarker.Paint
        mDrawPicture.GroupBoxDraw3DStyle(sender, e.Graphics)
    End Sub

    Private Sub FrameMarkerSize_Paint(sender As Object, e As PaintEventArgs) Handles FrameMarkerSize.Paint
        mDrawPicture.GroupBoxDraw3DStyle(sender, e.Graphics)
    End Sub

    ''' <summary>
    ''' Runs both when the radio is cleared and when it is set, so one click redraws twice. The
    ''' guard skips the calls caused by FormatSetting, which updates the enabled state itself.
    ''' </summary>
    Private Sub OptMarkerWithNo_CheckedChanged(sender As Object, e As EventArgs) Handles OptMarkerWithNo.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ObjBackColorEnabledChange()
        PicImage.Refresh()
    End Sub

    Private Sub OptMarkerWithFileName_CheckedChanged(sender As Object, e As EventArgs) Handles OptMarkerWithFileName.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ObjBackColorEnabledChange()
        PicImage.Refresh()
    End Sub

    Private Sub OptOnlyMarker_CheckedChanged(sender As Object, e As EventArgs) Handles OptOnlyMarker.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ObjBackColorEnabledChange()
        PicImage.Refresh()
    End Sub

    ''' <summary>
    ''' Guarded so that setting SelectedIndex in FormatSetting does not redraw before Shown.
    ''' </summary>
    Private Sub ObjBackColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ObjBackColor.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        PicImage.Refresh()
    End Sub

    Private Sub CheckShowExtention_CheckedChanged(sender As Object, e As EventArgs) Handles CheckShowExtention.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        PicImage.Refresh()
    End Sub

    ''' <summary>
    ''' Image size choices only need a redraw, because DrawImage reads the size radios directly.
    ''' </summary>
    Private Sub OptImageSmall_Click(sender As Object, e As EventArgs) Handles OptImageSmall.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptImageMedium_Click(sender As Object, e As EventArgs) Handles OptImageMedium.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptImageLarge_Click(sender As Object, e As EventArgs) Handles OptImageLarge.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptImageLargeLarge_Click(sender As Object, e As EventArgs) Handles OptImageLargeLarge.Click
        PicImage.Refresh()
    End Sub

    Private Sub OptImageSuperLarge_Click(sender As Object, e As EventArgs) Handles OptImageSuperLarge.Click
        PicImage.Refresh()
    End Sub

End Class
