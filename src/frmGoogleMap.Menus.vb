' Menu, toolbar, checkbox and combo handlers for the map form. Each handler changes form-level
' state (outer-line flag, map size index, marker and track flags, map kind, degree unit, sort
' method), brings the related controls into line, and then redraws thumbnails with
' Refreshimage_rollThumb, reloads the browser view with RefreshWebBrowser, or both. FlagCheck and
' FlagCombo are raised around programmatic changes to check boxes and combos, so their
' CheckedChanged and SelectedIndexChanged handlers return early instead of repeating the work.
' FlagFormShown keeps those handlers idle until the form is shown. Track handling splits on
' m_TrackKind: the GPX path loads data through GetGPXData, while the GPS-line path needs entries
' in GPSIdo. SortByPictureDate locks sorting to picture date while the GPS line is shown, and
' InitializeAsync must finish before CoreWebView2 is used by CopyCapture or the navigation
' handler.
Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two outer-line buttons are checked and unchecked by hand so that they behave as an
    ''' exclusive pair. The flag is set before both refresh calls so that they see the new value.
    ''' </summary>
    Private Sub 枠有ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 枠有ToolStripButton1.Click

        ' DoEvents processes pending window messages, such as the button's own repaint, before the
        ' slower redraw work starts.
        System.Windows.Forms.Application.DoEvents()

        枠有ToolStripButton1.Checked = True
        枠無ToolStripButton1.Checked = False

        m_FlagDrawOuterLine = True


        Refreshimage_rollThumb()

        RefreshWebBrowser(False)

    End Sub

    ''' <summary>
    ''' Mirror of the handler above: it turns the outer line off and then runs the same two
    ''' refreshes.
    ''' </summary>
    Private Sub 枠無ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 枠無ToolStripButton1.Click


        System.Windows.Forms.Application.DoEvents()


        枠有ToolStripButton1.Checked = False
        枠無ToolStripButton1.Checked = True

        m_FlagDrawOuterLine = False


        Refreshimage_rollThumb()

        RefreshWebBrowser(False)

    End Sub

    ''' <summary>
    ''' The index moves one step with no range check. The range is kept only by
    ''' Set拡大縮小ToolStripButtonEnabledChange: at MM_Size12 the button that increments is disabled,
    ''' and at MM_Size18 the button that decrements is disabled.
    ''' </summary>
    Private Sub SetGoogleMapSizeIndex(ByVal FlagIncrement As Boolean)

        If FlagIncrement Then
            m_GoogleMapSizeIndex += 1
        Else
            m_GoogleMapSizeIndex -= 1
        End If
    End Sub

    ''' <summary>
    ''' Must run after every size-index change. At MM_Size18 only 拡大 stays enabled, at MM_Size12
    ''' only 縮小 stays enabled, and any other index enables both.
    ''' </summary>
    Private Sub Set拡大縮小ToolStripButtonEnabledChange()
        If m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size18 Then
            縮小ToolStripButton1.Enabled = False
            拡大ToolStripButton1.Enabled = True

        ElseIf m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size12 Then
            縮小ToolStripButton1.Enabled = True
            拡大ToolStripButton1.Enabled = False
        Else
            縮小ToolStripButton1.Enabled = True
            拡大ToolStripButton1.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' The order matters: change the index, fix the button states, recompute the thumbnail size for
    ''' the map kind from the new index, then redraw thumbnails and reload the browser.
    ''' </summary>
    Private Sub 拡大ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拡大ToolStripButton1.Click

        System.Windows.Forms.Application.DoEvents()

        SetGoogleMapSizeIndex(True)

        Set拡大縮小ToolStripButtonEnabledChange()

        System.Windows.Forms.Application.DoEvents()
        SetThumbNailSizeForMapKind(EnumShowKind.MM_Map)

        Refreshimage_rollThumb()

        RefreshWebBrowser(False)

    End Sub

    ''' <summary>
    ''' Same sequence as 拡大ToolStripButton1_Click, but the index is decremented.
    ''' </summary>
    Private Sub 縮小ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 縮小ToolStripButton1.Click

        System.Windows.Forms.Application.DoEvents()

        SetGoogleMapSizeIndex(False)

        Set拡大縮小ToolStripButtonEnabledChange()

        System.Windows.Forms.Application.DoEvents()
        SetThumbNailSizeForMapKind(EnumShowKind.MM_Map)


        Refreshimage_rollThumb()

        RefreshWebBrowser(False)


    End Sub

    ''' <summary>
    ''' The dialog's result is read from m_ReturnDialog rather than from ShowDialog's return value,
    ''' so the dialog must set that field before it closes.
    ''' </summary>
    Private Sub mnuMarkerSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkerSetting.Click

        System.Windows.Forms.Application.DoEvents()

        frmMarkerSetting.ShowDialog()

        System.Windows.Forms.Application.DoEvents()

        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            ' Accepting the marker settings forces markers on. The check box is set inside
            ' FlagCheck so that CheckMarkerShow_CheckedChanged returns early and does not refresh
            ' a second time.
            m_FlagMarkerShow = True
            FlagCheck = True
            CheckMarkerShow.Checked = True
            FlagCheck = False

            MarkerCheckedChange()

            System.Windows.Forms.Application.DoEvents()

            Set拡大縮小ToolStripButtonEnabledChange()

            ' The thumbnail size is recomputed and redrawn only when markers are of the map kind.
            ' Other kinds need only the browser refresh.
            If m_MarkerKind = EnumShowKind.MM_Map Then
                SetThumbNailSizeForMapKind(EnumShowKind.MM_Map)
                Refreshimage_rollThumb()
            End If

            RefreshWebBrowser(False)

        End If

    End Sub

    ''' <summary>
    ''' Reopens the track settings and then shows whichever track kind the dialog left in
    ''' m_TrackKind. The OK test reads the ReturnDialog field.
    ''' </summary>
    Private Sub mnuGPX_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGPX.Click
        System.Windows.Forms.Application.DoEvents()

        Dim GPXInfo As GPXInfo = m_GPXInfo
        Dim TrackKind As EnumTrackKind = m_TrackKind


        frmGPXSetting.ShowDialog(Me)

        System.Windows.Forms.Application.DoEvents()

        If ReturnDialog = System.Windows.Forms.DialogResult.OK Then

            If m_TrackKind = EnumTrackKind.MM_GPXTrack Then
                'GPXファイル読み込み処理
                If GetGPXData() = False Then
                    ' On a failed load, SortByPictureDate still runs before the exit, so the sort
                    ' combo's enabled state matches the current track flags.
                    MessageBox.Show("GPXファイルの読み込みに失敗しました。", "Mapget", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SortByPictureDate()

                    '処理中断
                    Exit Sub
                End If

                ' The check is set inside FlagCheck so that CheckTrackShow_CheckedChanged does not
                ' reopen the dialog or reload.
                FlagCheck = True
                CheckTrackShow.Checked = True
                FlagCheck = False

                ' GPX search mode and the GPS line are kept exclusive here: switching one on
                ' switches the other off.
                m_FlagGPSLineShow = False
                m_FlagGPXSearchMode = True

                SortByPictureDate()

                ' True is passed where track data or the thumbnail set has changed. Plain option
                ' toggles in this class pass False.
                RefreshWebBrowser(True)

            Else
                ' The GPS line is offered only when GetUbound reports at least one element in
                ' GPSIdo. An empty array leaves every flag and the check box unchanged.
                If GetUbound(GPSIdo) >= 0 Then
                    FlagCheck = True
                    CheckTrackShow.Checked = True
                    FlagCheck = False

                    m_FlagGPXSearchMode = False
                    m_FlagGPSLineShow = True

                    SortByPictureDate()

                    RefreshWebBrowser(True)
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Hides only the active track kind, so the other kind's flag keeps its value. The box is
    ''' unchecked inside FlagCheck so that its handler does not run.
    ''' </summary>
    Private Sub mnuGPXDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGPXDelete.Click


        System.Windows.Forms.Application.DoEvents()

        If m_TrackKind = EnumTrackKind.MM_GPXTrack Then
            m_FlagGPXSearchMode = False
        Else
            'GPS追跡線画像を非表示にする    
            m_FlagGPSLineShow = False
        End If

        FlagCheck = True
        CheckTrackShow.Checked = False
        FlagCheck = False

        SortByPictureDate()

        RefreshWebBrowser(False)

    End Sub

    Private Sub CheckBoxEnabledFalse(ByVal sender As CheckBox)
    End Sub

    ''' <summary>
    ''' The info-window box's AutoCheck follows this box. While markers are hidden, clicking the
    ''' info-window box cannot toggle it, and it is drawn grey to show that.
    ''' </summary>
    Private Sub CheckMarkerShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckMarkerShow.CheckedChanged

        If FlagFormShown Then

            If FlagCheck Then Exit Sub

            CheckInfoWindowShow.AutoCheck = CType(sender, CheckBox).Checked

            If CheckInfoWindowShow.AutoCheck = False Then
                CheckInfoWindowShow.ForeColor = Color.Gray
            Else
                CheckInfoWindowShow.ForeColor = Color.White
            End If

            m_FlagMarkerShow = CType(sender, CheckBox).Checked
            RefreshWebBrowser(False)

        End If

    End Sub

    ''' <summary>
    ''' For GPX tracks, turning the box on with no search points yet (GetUbound = -1) opens the
    ''' settings dialog. Cancelling exits before the final refresh. Most other paths fall through to
    ''' RefreshWebBrowser(False) at the end.
    ''' </summary>
    Private Sub CheckTrackShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTrackShow.CheckedChanged

        If FlagFormShown Then
            If FlagCheck Then Exit Sub

            If m_TrackKind = EnumTrackKind.MM_GPXTrack Then

                m_FlagGPXSearchMode = CType(sender, CheckBox).Checked

                If m_FlagGPXSearchMode Then
                    If GetUbound(m_GPXSearchPointInfoArray) = -1 Then
                        ' Info is taken from m_GPXInfo before the dialog. After OK, its file path
                        ' is compared with m_GPXInfo's to choose between a reload through
                        ' GetGPXData plus RefreshWebBrowser(True) and a plain refresh.
                        Dim Info As GPXInfo = m_GPXInfo


                        frmGPXSetting.ShowDialog(Me)

                        System.Windows.Forms.Application.DoEvents()

                        If ReturnDialog = System.Windows.Forms.DialogResult.OK Then

                            If m_TrackKind = EnumTrackKind.MM_GPXTrack Then
                                ComboSortItem.Enabled = True
                                m_FlagGPXSearchMode = True
                                SortByPictureDate()

                                If Info.strGPXFilePath <> m_GPXInfo.strGPXFilePath Then
                                    If GetGPXData() = False Then
                                        MessageBox.Show("GPXファイルの読み込みに失敗しました。", "Mapget", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Exit Sub
                                    End If
                                    m_FlagGPXSearchMode = True
                                    RefreshWebBrowser(True)

                                Else
                                    RefreshWebBrowser(False)

                                End If
                            Else
                                If GetUbound(GPSIdo) >= 0 Then
                                    m_FlagGPSLineShow = True
                                    SortByPictureDate()
                                    RefreshWebBrowser(False)
                                End If
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                End If

            Else
                ' For GPS-line tracks, the flag follows the box only when GPSIdo has entries.
                ' Otherwise the flag keeps its old value, although the box shows the new one.
                If GetUbound(GPSIdo) >= 0 Then
                    m_FlagGPSLineShow = CType(sender, CheckBox).Checked
                End If

                SortByPictureDate()
            End If

            RefreshWebBrowser(False)
        End If

    End Sub

    ''' <summary>
    ''' Only while a GPS line is shown, sorting is forced to picture date and the combo is disabled.
    ''' Index 1 is the combo entry for EnumSortMethod.mm_SortbyPictureDate. FlagCombo stops
    ''' ComboSortItem_SelectedIndexChanged from sorting and refreshing on its own. In every other
    ''' case the combo is simply re-enabled.
    ''' </summary>
    Private Sub SortByPictureDate()
        If m_TrackKind = EnumTrackKind.MM_GPSLIne Then
            If m_FlagGPSLineShow Then
                FlagCombo = True
                ComboSortItem.SelectedIndex = 1
                m_SortMethodType = EnumSortMethod.mm_SortbyPictureDate
                FlagCombo = False

                ComboSortItem.Enabled = False

                DoSort(True)
            Else
                ComboSortItem.Enabled = True
            End If
        Else
            ComboSortItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' SelectedPicNum is 1-based and PicNum is the 0-based display position in Q. A value of 0 or
    ''' less means nothing is selected, and nothing happens.
    ''' </summary>
    Private Sub mnuThumbNailDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailDelete.Click


        Dim PicNum As Integer

        PicNum = SelectedPicNum - 1
        If PicNum >= 0 Then


            If MessageBox.Show("選択された画像を、サムネイル欄から除外します。よろしいですか？", "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.No Then Exit Sub

            System.Windows.Forms.Application.DoEvents()

            Dim Num As Integer

            ' Num, obtained through GetQ, indexes the parallel arrays GPSIdo, GPSKeido,
            ' GPSDirection and m_GoogleMapBitmapArray. The entry stays in those arrays, but its
            ' coordinates and direction are set to -1.
            Num = GetQ(PicNum)


            If Num >= 0 And Num <= GetUbound(GPSIdo) Then

                GPSIdo(Num) = -1
                GPSKeido(Num) = -1
                GPSDirection(Num) = -1

                '描画したサムネイル画像を解放し、解放したことを示す値を設定する
                If m_GoogleMapBitmapArray(Num) <> 0 Then
                    ' DeleteObject frees the GDI bitmap handle. Zeroing the slot stops a later
                    ' pass from freeing the same handle twice.
                    DeleteObject(m_GoogleMapBitmapArray(Num))
                    m_GoogleMapBitmapArray(Num) = 0
                End If

            End If

            Dim Idx As Integer

            ' Removes the display position by shifting later entries left and then shrinking Q by
            ' one. For example, Q = {3, 0, 2} with PicNum = 1 becomes {3, 2}. The data arrays keep
            ' their length.
            For Idx = PicNum To GetUbound(Q) - 1
                Q(Idx) = Q(Idx + 1)
            Next

            ReDim Preserve Q(GetUbound(Q) - 1)

            emTotalKen -= 1

            Picpanel.Refresh()


            If IsFormShown("ImageView") Then
                ImageView.Close()
            End If

            RefreshWebBrowser(True)

        End If


    End Sub

    ''' <summary>
    ''' When a picture is selected and SelectedPicNum lies between 1 and GetUbound(GPSIdo), its
    ''' marker is reselected before the new info-window setting is applied.
    ''' </summary>
    Private Sub CheckInfoWindowShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckInfoWindowShow.CheckedChanged

        If FlagFormShown Then
            If FlagCheck Then Exit Sub

            m_FlagInfoWindowShow = CType(sender, CheckBox).Checked

            If FlagPicSelected = True AndAlso SelectedPicNum >= 1 And SelectedPicNum <= GetUbound(GPSIdo) Then
                Google_MapSelectMarker(SelectedPicNum)
            End If

            SetMarkerInfoWindowShow()

        End If

    End Sub


    ''' <summary>
    ''' Draws a raised 3D border around the whole client area on every paint. Panel3_Paint below
    ''' does the same.
    ''' </summary>
    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)

    End Sub


    ''' <summary>
    ''' The selected index is stored directly as the sort method, so the combo's item order must
    ''' match EnumSortMethod. For example, index 1 is mm_SortbyPictureDate, as SortByPictureDate
    ''' relies on. FlagCombo skips programmatic changes.
    ''' </summary>
    Private Sub ComboSortItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSortItem.SelectedIndexChanged

        Dim iSelectedIndex As Integer

        If FlagCombo Then Exit Sub

        iSelectedIndex = CType(sender, ComboBox).SelectedIndex

        m_SortMethodType = iSelectedIndex

        DoSort(True)

        RefreshWebBrowser(False)

    End Sub

    Private Sub WebBrowser1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WebBrowser1.MouseDown
    End Sub

    ''' <summary>
    ''' Toggles the center cross line. Like the other check boxes, it is ignored before the form is
    ''' shown or during FlagCheck.
    ''' </summary>
    Private Sub CheckCenterCrossLine_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckCenterCrossLine.CheckedChanged

        If FlagFormShown Then
            If FlagCheck Then Exit Sub
            m_FlagCenterCrossLineShow = CType(sender, CheckBox).Checked
            RefreshWebBrowser(False)
        End If
    End Sub

    Private Sub frmGoogleMap_ForeColorChanged(sender As Object, e As EventArgs) Handles MyBase.ForeColorChanged

    End Sub

    Private Sub ComboMapKind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboMapKind.SelectedIndexChanged


        If FlagFormShown Then
            If FlagCombo Then Exit Sub

            Dim iSelectedIndex As Integer

            iSelectedIndex = CType(sender, ToolStripComboBox).SelectedIndex

            ' SelectedIndex is -1 when no item is selected.
            If iSelectedIndex = -1 Then Exit Sub

            ' The 0-based index is shifted by one before it is compared with EnumMapKind. The menu
            ' handlers set indices 0, 1 and 2 for MM_Std, MM_Aero and MM_Pale, so those members
            ' must equal 1, 2 and 3 for both paths to agree. An unmatched value leaves m_MapKind
            ' unchanged.
            iSelectedIndex += 1

            Select Case iSelectedIndex
                Case EnumMapKind.MM_Std
                    m_MapKind = EnumMapKind.MM_Std
                Case EnumMapKind.MM_Aero
                    m_MapKind = EnumMapKind.MM_Aero
                Case EnumMapKind.MM_Pale
                    m_MapKind = EnumMapKind.MM_Pale
                Case Else
            End Select

            ' Activates the form so that keyboard focus leaves the toolbar dropdown.
            Me.Select()

            m_OldDensiMapKind = m_MapKind

            KyoriMensekiKeisokuEnabledChange()

            RefreshWebBrowser(False)


        End If
    End Sub

    ''' <summary>
    ''' FlagPicSelected is saved before RefreshWebBrowser and written back afterwards. A picture
    ''' selected before the unit change is then marked again with PointMarker, as long as its number
    ''' is within the GPSIdo range.
    ''' </summary>
    Private Sub mnuDMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDMS.Click

        Dim bln As Boolean

        bln = FlagPicSelected

        m_DegUnit = EnumDegUnit.MM_DMS

        If IsFormShown("ImageView") Then
            ImageView.ExifDataRefresh()
        End If


        RefreshWebBrowser(False)

        FlagPicSelected = bln

        If FlagPicSelected = True Then

            If SelectedPicNum >= 1 And SelectedPicNum <= GetUbound(GPSIdo) Then
                PointMarker(SelectedPicNum)
            End If
        End If

        Picpanel.Refresh()


    End Sub

    ''' <summary>
    ''' Same as mnuDMS_Click, but it switches to decimal degrees.
    ''' </summary>
    Private Sub mnuD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuD.Click

        Dim bln As Boolean

        bln = FlagPicSelected

        m_DegUnit = EnumDegUnit.MM_D

        If IsFormShown("ImageView") Then
            ImageView.ExifDataRefresh()
        End If

        RefreshWebBrowser(False)

        FlagPicSelected = bln

        If FlagPicSelected = True Then
            If SelectedPicNum >= 1 And SelectedPicNum <= GetUbound(GPSIdo) Then
                PointMarker(SelectedPicNum)
            End If
        End If

        Picpanel.Refresh()

    End Sub

    ''' <summary>
    ''' The two items act as a radio pair. Any m_DegUnit other than MM_DMS checks mnuD.
    ''' </summary>
    Private Sub CheckDMS()

        mnuDMS.Checked = False
        mnuD.Checked = False

        If m_DegUnit = EnumDegUnit.MM_DMS Then

            mnuDMS.Checked = True

        Else

            mnuD.Checked = True

        End If

    End Sub

    ''' <summary>
    ''' The checks are rebuilt just before the dropdown opens, so they reflect m_DegUnit however it
    ''' was changed.
    ''' </summary>
    Private Sub mnuDegUnit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDegUnit.DropDownOpening

        CheckDMS()

    End Sub

    ''' <summary>
    ''' The combo is updated inside FlagCombo so that ComboMapKind_SelectedIndexChanged does not
    ''' repeat this work. The map-kind handlers below follow the same pattern with indices 1 and 2.
    ''' </summary>
    Private Sub mnuStd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStd.Click

        System.Windows.Forms.Application.DoEvents()

        m_MapKind = EnumMapKind.MM_Std

        FlagCombo = True

        ComboMapKind.SelectedIndex = 0

        FlagCombo = False

        m_OldDensiMapKind = EnumMapKind.MM_Std


        KyoriMensekiKeisokuEnabledChange()

        RefreshWebBrowser(False)

    End Sub

    Private Sub mnuAero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAero.Click

        System.Windows.Forms.Application.DoEvents()

        m_MapKind = EnumMapKind.MM_Aero

        FlagCombo = True

        ComboMapKind.SelectedIndex = 1

        FlagCombo = False


        m_OldDensiMapKind = EnumMapKind.MM_Aero

        KyoriMensekiKeisokuEnabledChange()

        RefreshWebBrowser(False)

    End Sub

    Private Sub mnuPale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPale.Click


        System.Windows.Forms.Application.DoEvents()

        m_MapKind = EnumMapKind.MM_Pale

        FlagCombo = True

        ComboMapKind.SelectedIndex = 2

        FlagCombo = False

        m_OldDensiMapKind = EnumMapKind.MM_Pale

        KyoriMensekiKeisokuEnabledChange()

        RefreshWebBrowser(False)

    End Sub

    ''' <summary>
    ''' With m_MapKind = None the existing checks are left as they are. Any other value that is not
    ''' listed leaves all three unchecked.
    ''' </summary>
    Private Sub mnuMapKindCheckedChange()

        If m_MapKind = EnumMapKind.None Then Exit Sub

        Me.mnuStd.Checked = False
        Me.mnuAero.Checked = False
        Me.mnuPale.Checked = False


        Select Case m_MapKind

            Case EnumMapKind.MM_Std
                mnuStd.Checked = True

            Case EnumMapKind.MM_Aero
                mnuAero.Checked = True

            Case EnumMapKind.MM_Pale
                mnuPale.Checked = True

            Case Else
                Exit Sub

        End Select


    End Sub

    Private Sub mnuDensiMapKind_DropDownOpening(sender As Object, e As EventArgs) Handles mnuDensiMapKind.DropDownOpening
        mnuMapKindCheckedChange()
    End Sub

    ''' <summary>
    ''' Async Sub, so callers cannot await it. CoreWebView2 is ready only after the second Await
    ''' completes. The user data folder is a fixed subfolder of the roaming application data folder
    ''' and is created if it is missing.
    ''' </summary>
    Public Async Sub InitializeAsync()

        Dim userDataFolder As String
        userDataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & strPathSeparatorChar & "Sky-eye" & strPathSeparatorChar
        If Not My.Computer.FileSystem.DirectoryExists(userDataFolder) Then
            My.Computer.FileSystem.CreateDirectory(userDataFolder)
        End If

        Try

            Dim env As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, userDataFolder, Nothing)

            Await WebBrowser1.EnsureCoreWebView2Async(env)

        Catch ex As Exception

            ' The error message is shown only when the form was not started through
            ' m_FlagBootFromPhotomaster and frmMain has been shown. The form closes on any
            ' failure.
            If Not m_FlagBootFromPhotomaster And frmMain.FlagFormShown Then

                System.Windows.Forms.MessageBox.Show(ex.Message + vbCrLf + "WebView2ランタイムがインストールされていない可能性がありますので、インストールして下さい。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
            Me.Close()

        End Try


    End Sub

    Private Async Sub CopyCapture()
        Me.Cursor = Cursors.WaitCursor

        Dim img64x As System.Drawing.Bitmap
        ' The DevTools call returns JSON shaped like {"data":"ABC="}. The two Replace calls strip
        ' that wrapper and leave "ABC=" for the Base64 decoder.
        Dim data64 As String = Await WebBrowser1.CoreWebView2.CallDevToolsProtocolMethodAsync("Page.captureScreenshot", "{}")
        Dim dataBytes As Byte() = System.Convert.FromBase64String(data64.Replace("{" + System.Convert.ToChar(34) + "data" + System.Convert.ToChar(34) + ":" + System.Convert.ToChar(34), "").Replace(System.Convert.ToChar(34) + "}", ""))
        Using BackColorMap As New System.IO.MemoryStream(dataBytes, 0, dataBytes.Length)
            Using StreamImage As System.Drawing.Image = System.Drawing.Bitmap.FromStream(BackColorMap, True)
                ' The image is copied into a new Bitmap because an Image read with FromStream
                ' needs its stream kept open, and both the stream and the source image are
                ' disposed at the end of the Using blocks.
                img64x = New System.Drawing.Bitmap(StreamImage)
            End Using
        End Using

        System.Windows.Forms.Clipboard.Clear()
        ' A clone goes to the clipboard so that img64x can be disposed right away.
        System.Windows.Forms.Clipboard.SetData(System.Windows.Forms.DataFormats.Bitmap, img64x.Clone())
        img64x.Dispose()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs only for successful navigations. It hides page scrollbars, enables both copy controls,
    ''' and then calls KyoriMensekiKeisokuEnabledChange and DeletemapFile. A failed navigation
    ''' leaves the copy controls as they were.
    ''' </summary>
    Private Async Sub WebBrowser1_NavigationCompleted(sender As System.Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebBrowser1.NavigationCompleted

        If e.IsSuccess Then
            '色々設定
            Await WebBrowser1.ExecuteScriptAsync("document.documentElement.style.overflow = 'hidden';")

            コピーToolStripMenuItem.Enabled = True
            コピーToolStripButton1.Enabled = True

            KyoriMensekiKeisokuEnabledChange()

            DeletemapFile()
        End If

    End Sub

End Class
