' Sets up and keeps in step the map window: on load it picks icon and title by map kind, restores
' or computes the window bounds, resets the shared flags, and lays out the toolbar, thumbnail
' splitter and address box. The resize handlers work together through FlagResizeBegin and
' FlagCaptionTitleMouseDown to decide when the splitter is re-laid out and when the browser is
' refreshed. A group of extent helpers scans the GPX search track points, waypoints and photo GPS
' arrays for the smallest and largest IDO (Y) and KEIDO (X) values, and GetScaleEx turns that
' extent into a zoom level with one of two tables chosen by map kind. The remaining helpers fill
' text templates from resources by replacing placeholders, and write small image files next to the
' map pages.
Imports System.IO
Imports System.Threading.CancellationTokenSource
Imports System.IO.Ports
Imports Microsoft.Web.WebView2.Core

Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one of two toolbar button groups depending on m_MarkerKind and checks buttons to match
    ''' the current flags. The three kind buttons are cleared first, so after either branch exactly
    ''' one of them is checked: a direction button in marker mode, 画像 otherwise. Afterwards Label2
    ''' and txtAddress are placed again, because which separator they follow depends on the map
    ''' kind.
    ''' </summary>
    Private Sub MarkerKindCheckedChange()

        マーカー撮影方向ありToolStripButton1.Checked = False
        マーカー撮影方向なしToolStripButton1.Checked = False
        画像ToolStripButton1.Checked = False


        If m_MarkerKind = EnumMarkerKind.MM_Marker Then

            番号ToolStripButton1.Visible = True
            写真名ToolStripButton1.Visible = True
            マーカーのみToolStripButton1.Visible = True
            マーカー大ToolStripButton1.Visible = True
            マーカー小ToolStripButton1.Visible = True
            枠有ToolStripButton1.Visible = False
            枠無ToolStripButton1.Visible = False
            拡大ToolStripButton1.Visible = False
            縮小ToolStripButton1.Visible = False
            If m_FlagDirection Then
                マーカー撮影方向ありToolStripButton1.Checked = True
            Else
                マーカー撮影方向なしToolStripButton1.Checked = True
            End If
            If m_FlagMarkerLargeSize Then
            End If
        Else
            番号ToolStripButton1.Visible = False
            写真名ToolStripButton1.Visible = False
            マーカーのみToolStripButton1.Visible = False
            マーカー大ToolStripButton1.Visible = False
            マーカー小ToolStripButton1.Visible = False
            枠有ToolStripButton1.Visible = True
            枠無ToolStripButton1.Visible = True
            拡大ToolStripButton1.Visible = True
            縮小ToolStripButton1.Visible = True
            画像ToolStripButton1.Checked = True
            ' The two frame buttons are always set as a pair, so exactly one of them shows as
            ' checked.
            If m_FlagDrawOuterLine Then
                枠有ToolStripButton1.Checked = True
                枠無ToolStripButton1.Checked = False
            Else
                枠有ToolStripButton1.Checked = False
                枠無ToolStripButton1.Checked = True
            End If
        End If
        ' Repaints both strips after the visibility changes above, before the separator bounds are
        ' read below.
        ToolStrip1.Refresh()
        MenuStrip1.Refresh()

        ' ToolStripSeparator4 is the one Load shows only for non-Google map kinds (it follows the
        ' map-kind combo), so the label goes 5 px past it there and 5 px past ToolStripSeparator5
        ' otherwise.
        If m_MapKind <> EnumMapKind.MM_GoogleMap Then
            Label2.Left = ToolStripSeparator4.Bounds.Right + 5
        Else
            Label2.Left = ToolStripSeparator5.Bounds.Right + 5
        End If
        txtAddress.Left = Label2.Left + Label2.Width + 5
        ' Stretches the address box to stop 20 px short of the client's right edge, e.g. client
        ' width 1000 and left 600 give width 380.
        txtAddress.Width = ClientSize.Width - 20 - txtAddress.Left

    End Sub

    Private Sub frmGoogleMap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'キー入力で何らかの処理をしたい場合、ここに書く
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape runs the same step back as Google_MapReturnBefore does elsewhere.
                Call Google_MapReturnBefore()
            Case Keys.Delete
                ' Delete goes through PerformClick, so the thumbnail delete menu's own Click
                ' handler, with whatever checks it makes, is what runs.
                Call mnuThumbNailDelete.PerformClick()
        End Select
    End Sub

    Private Sub ImageViewClose()

        ' Closes ImageView only when mDrawPicture reports it as shown.
        If mDrawPicture.IsFormShown("ImageView") Then
            ImageView.Close()
        End If


    End Sub

    ''' <summary>
    ''' Owner-draw handler for the map-kind combo, attached in Load only for non-Google kinds. It
    ''' draws the ImageListMapKind image with the same index as the item, then the item text 5 px to
    ''' the right of that image. An index of -1 (no item) draws nothing.
    ''' </summary>
    Private Sub ComboMapkind_DrawItem(sender As Object, e As DrawItemEventArgs)
        If e.Index <> -1 Then
            e.DrawBackground()
            e.DrawFocusRectangle()

            Dim rc As Rectangle = e.Bounds
            ' Centres a 16 px image vertically and lifts it 1 px, e.g. a 20 px row gives top + 2 -
            ' 1 = top + 1.
            ImageListMapKind.Draw(e.Graphics, rc.Left, CInt(rc.Top + (rc.Height - 16) / 2 - 1), e.Index)
            Using br As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(CStr(ComboMapKind.Items(e.Index)), e.Font, br, rc.Left + ImageListMapKind.ImageSize.Width + 5, rc.Top)
            End Using

        End If

    End Sub

    ''' <summary>
    ''' The distance and area measuring commands are enabled only for the Google map kind and
    ''' disabled for every other kind.
    ''' </summary>
    Private Sub KyoriMensekiKeisokuEnabledChange()

        Dim flag As Boolean
        If m_MapKind = EnumMapKind.MM_GoogleMap Then
            flag = True
        Else
            flag = False
        End If

        計測ToolStripMenuItem2.Enabled = flag
        距離計測ToolStripButton1.Enabled = flag
        面積計測ToolStripButton1.Enabled = flag
        計測終了ToolStripButton1.Enabled = flag

    End Sub

    ''' <summary>
    ''' Runs the form's one-time setup. Window bounds are set while FlagResize is True and the
    ''' checkboxes are set while FlagCheck is True, and each flag is dropped right after its block.
    ''' SetSplit1 is called once with False and again with True after the panel-minimized flag is
    ''' decided.
    ''' </summary>
    Private Sub frmMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If m_MapKind = EnumMapKind.MM_GoogleMap Then
            Me.Icon = My.Resources.skyeye21
            Me.Text = "Google Map"
        Else
            Me.Icon = My.Resources.地理院地図アイコン
            Me.Text = "地理院地図"
        End If

        ' Moves the notice label onto the map panel of Split1 and starts it hidden.
        lblAeroNotice.Parent = Split1.Panel2
        lblAeroNotice.Visible = False

        ' The menu item's drop-down is the mnuMapKind context menu itself. The cast is needed
        ' because DropDown is typed as ToolStripDropDown, which lacks the margin properties.
        mnuDensiMapKind.DropDown = mnuMapKind
        CType(mnuDensiMapKind.DropDown, ContextMenuStrip).ShowCheckMargin = True
        CType(mnuDensiMapKind.DropDown, ContextMenuStrip).ShowImageMargin = True

        If FlagfrmGoogleMapOnceLoad Then

        End If
        ' Set on every load, so after the first load it stays True.
        FlagfrmGoogleMapOnceLoad = True

        emTotalKen = 0
        Call ImageViewClose()

        Call CreateCursor()

        txtAddress.Text = String.Empty

        ' Both strips start disabled; Load itself does not enable them again.
        MenuStrip1.Enabled = False
        ToolStrip1.Enabled = False

        MarkerCheckedChange()

        Call Set拡大縮小ToolStripButtonEnabledChange()

        コピーToolStripMenuItem.Enabled = False
        コピーToolStripButton1.Enabled = False

        計測ToolStripMenuItem2.Enabled = False
        距離計測ToolStripButton1.Enabled = False
        面積計測ToolStripButton1.Enabled = False
        計測終了ToolStripButton1.Enabled = False

        m_GoogleMapBitmapArray = Nothing
        m_PictureDateArray = Nothing
        ' The screen that holds frmMain supplies the size used when no saved bounds apply.
        Dim workHeight As Integer = Screen.GetWorkingArea(frmMain).Height
        Dim workWidth As Integer = Screen.GetWorkingArea(frmMain).Width

        FlagFormShown = False
        FlagCaptionTitleMouseDown = False

        FlagCheck = False

        ' FlagCombo is held True only while SelectedIndex is set from code, which brackets these
        ' changes apart from ones the user makes.
        FlagCombo = True
        ComboSortItem.SelectedIndex = m_SortMethodType
        FlagCombo = False
        ComboSortItem.Enabled = True
        ' While the GPS line is shown, sorting is forced to picture date and the combo is locked.
        If m_TrackKind = EnumTrackKind.MM_GPSLIne AndAlso m_FlagGPSLineShow = True Then
            FlagCombo = True
            m_SortMethodType = EnumSortMethod.mm_SortbyPictureDate
            ComboSortItem.SelectedIndex = EnumSortMethod.mm_SortbyPictureDate
            FlagCombo = False
            ComboSortItem.Enabled = False
        End If
        emFlagPicMove = False

        FlagResize = True


        ' When m_FlagBootFromPhotomaster is set, bounds come from mDrawPicture, or from the
        ' default size if its width or height is not positive. Default example: work area
        ' 1920×1040 gives 1900×1020, and an owner at 0,0 sized 1920×1040 centres it at 10,10.
        If mDrawPicture.m_FlagBootFromPhotomaster Then
            If mDrawPicture.GoogleMapWidth <= 0 Or mDrawPicture.GoogleMapHeight <= 0 Then
                m_frmGoogleMapWindowState = FormWindowState.Normal
                m_frmGoogleMapWidth = workWidth - 20
                m_frmGoogleMapHeight = workHeight - 20
                Me.WindowState = m_frmGoogleMapWindowState
                If (Me.Owner IsNot Nothing) Then
                    m_frmGoogleMapLeft = Me.Owner.Left + (Me.Owner.Width - m_frmGoogleMapWidth) / 2
                    m_frmGoogleMapTop = Me.Owner.Top + (Me.Owner.Height - m_frmGoogleMapHeight) / 2
                Else
                    m_frmGoogleMapLeft = 10
                    m_frmGoogleMapTop = 10
                End If
                Me.SetBounds(m_frmGoogleMapLeft, m_frmGoogleMapTop, m_frmGoogleMapWidth, m_frmGoogleMapHeight)
            Else
                m_frmGoogleMapWindowState = mDrawPicture.GoogleMapWindowState
                m_frmGoogleMapWidth = mDrawPicture.GoogleMapWidth
                m_frmGoogleMapHeight = mDrawPicture.GoogleMapHeight
                m_frmGoogleMapLeft = mDrawPicture.GoogleMapLeft
                m_frmGoogleMapTop = mDrawPicture.GoogleMapTop
                Me.SetBounds(m_frmGoogleMapLeft, m_frmGoogleMapTop, m_frmGoogleMapWidth, m_frmGoogleMapHeight)
                Me.WindowState = m_frmGoogleMapWindowState
            End If
        Else
            ' Otherwise the bounds saved in the module fields (updated by ResizeEnd) are reused,
            ' unless any of the four still equals m_InValidValue, in which case the default size
            ' is used.
            If (Not m_frmGoogleMapLeft = m_InValidValue) And
                (Not m_frmGoogleMapTop = m_InValidValue) And
                (Not m_frmGoogleMapWidth = m_InValidValue) And
                (Not m_frmGoogleMapHeight = m_InValidValue) Then
                Me.SetBounds(m_frmGoogleMapLeft, m_frmGoogleMapTop, m_frmGoogleMapWidth, m_frmGoogleMapHeight)
                Me.WindowState = m_frmGoogleMapWindowState
            Else
                m_frmGoogleMapWindowState = FormWindowState.Normal
                m_frmGoogleMapWidth = workWidth - 20
                m_frmGoogleMapHeight = workHeight - 20
                If (Me.Owner IsNot Nothing) Then
                    m_frmGoogleMapLeft = Me.Owner.Left + (Me.Owner.Width - m_frmGoogleMapWidth) / 2
                    m_frmGoogleMapTop = Me.Owner.Top + (Me.Owner.Height - m_frmGoogleMapHeight) / 2
                Else
                    m_frmGoogleMapLeft = 10
                    m_frmGoogleMapTop = 10
                End If
                Me.SetBounds(m_frmGoogleMapLeft, m_frmGoogleMapTop, m_frmGoogleMapWidth, m_frmGoogleMapHeight)
                Me.WindowState = m_frmGoogleMapWindowState
            End If
        End If

        FlagResize = False

        FlagSplitter = False

        FlagScroll = False
        FlagPaint = False

        emPicRow = 0
        FlagPicSelected = False

        emOldLabelNum = 0
        emOldMarkerNum = 0

        FlagGPSIDOKEIDOInfoCompleted = False

        ' Records the starting state as a baseline; the client size is recorded only when the
        ' window is Normal.
        OldWindowState = Me.WindowState

        If Me.WindowState = FormWindowState.Normal Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If

        Call BTNBiggerbtnSmallerEnabledSetting()

        Call SetThumbNail()

        Call SetSplit1(False)
        VScroll1.Visible = False

        txtAddress.Width = ClientSize.Width - 20 - txtAddress.Left
        txtAddress.Refresh()

        ' The thumbnail panel starts minimized only in GPX search mode with no pictures selected.
        If m_FlagGPXSearchMode And
            mDrawPicture.SelectedTotalNum = 0 Then

            m_FlagGoogleMapSplit1Panel1Minimized = True
        Else
            m_FlagGoogleMapSplit1Panel1Minimized = False
        End If

        Call SetSplit1(True)
        FlagCheck = True

        CheckMarkerShow.Checked = m_FlagMarkerShow
        ' For GPX tracks the track checkbox follows GPX search mode; for other track kinds it
        ' follows the GPS line flag.
        If m_TrackKind = EnumTrackKind.MM_GPX Then
            CheckTrackShow.Checked = m_FlagGPXSearchMode
        Else
            CheckTrackShow.Checked = m_FlagGPSLineShow
        End If
        CheckInfoWindowShow.Checked = m_FlagInfoWindowShow

        ' The info window checkbox can be toggled only while markers are shown, and is greyed to
        ' signal that.
        CheckInfoWindowShow.AutoCheck = CheckMarkerShow.Checked
        If CheckInfoWindowShow.AutoCheck = False Then
            CheckInfoWindowShow.ForeColor = Color.Gray
        Else
            CheckInfoWindowShow.ForeColor = Color.White
        End If

        CheckCenterCrossLine.Checked = m_FlagCenterCrossLineShow

        FlagCheck = False
        Dim dpx As Single
        Using gDpi As Graphics = Me.CreateGraphics()
            dpx = gDpi.DpiX
        End Using
        ' Pixels per point, e.g. 96 dpi gives 96 / 72 ≈ 1.333.
        CPointToPixelX = dpx / 72 '96f,俗にいう1Pointは、1/72インチ

        If m_MapKind <> EnumMapKind.MM_GoogleMap Then
            mnuMapKindCheckedChange()
            mnuDensiMapKind.Visible = True
            ComboMapKind.Visible = True
            ' The combo index is the map kind value minus one, e.g. kind 1 selects the first item.
            ComboMapKind.SelectedIndex = CInt(m_MapKind) - 1
            Me.ComboMapKind.ComboBox.DrawMode = DrawMode.OwnerDrawFixed
            AddHandler Me.ComboMapKind.ComboBox.DrawItem, AddressOf Me.ComboMapkind_DrawItem
            ToolStripSeparator4.Visible = True
            Label2.Left = ToolStripSeparator4.Bounds.Right + 5
            txtAddress.Left = Label2.Left + Label2.Width + 5
        Else
            mnuDensiMapKind.Visible = False
            ComboMapKind.Visible = False
            ToolStripSeparator4.Visible = False
            Label2.Left = ToolStripSeparator5.Bounds.Right + 5
            txtAddress.Left = Label2.Left + Label2.Width + 5
        End If
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' The thumbnail size index runs from 0 to 2: at 0 or below only Bigger is enabled, at 2 or
    ''' above only Smaller, and in between both.
    ''' </summary>
    Private Sub BTNBiggerbtnSmallerEnabledSetting()
        If m_ThumbNailSizeIndex <= 0 Then
            btnSmaller.Enabled = False
            btnBigger.Enabled = True

        ElseIf m_ThumbNailSizeIndex >= 2 Then
            btnSmaller.Enabled = True
            btnBigger.Enabled = False
        Else
            btnSmaller.Enabled = True
            btnBigger.Enabled = True
        End If
    End Sub

    Private Sub frmGoogleMap_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

    End Sub

    ''' <summary>
    ''' In a non-maximized window a set FlagCaptionTitleMouseDown makes this handler skip exactly
    ''' one Resize and clear the flag. After the form is shown, a drag resize (FlagResizeBegin True)
    ''' only re-lays out the splitter and leaves the browser refresh to ResizeEnd. A resize outside
    ''' a drag, such as maximizing, does both at once.
    ''' </summary>
    Private Sub frmGoogleMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.WindowState <> FormWindowState.Maximized Then
            If FlagCaptionTitleMouseDown = True Then
                FlagCaptionTitleMouseDown = False
                Exit Sub
            End If
        End If

        If FlagFormShown = True Then
            If FlagResizeBegin = False Then
                Call SetSplit1(True)
                Call RefreshWebBrowser(False)
            Else
                Call SetSplit1(True)
            End If
            txtAddress.Width = ClientSize.Width - 20 - txtAddress.Left
            txtAddress.Refresh()
        End If

    End Sub

    Private Sub frmGoogleMap_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin

        ' Marks a drag resize in progress so Resize defers the browser refresh until ResizeEnd.
        FlagResizeBegin = True

        If Me.WindowState = FormWindowState.Maximized Then
            FlagCaptionTitleMouseDown = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the final bounds into the module fields that the next Load reuses, then refreshes the
    ''' browser once, unless the caption flag asks to skip it.
    ''' </summary>
    Private Sub frmGoogleMap_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        m_frmGoogleMapLeft = Me.Left
        m_frmGoogleMapTop = Me.Top
        m_frmGoogleMapWidth = Me.Width
        m_frmGoogleMapHeight = Me.Height

        FlagResizeBegin = False

        If FlagCaptionTitleMouseDown = True Then
            FlagCaptionTitleMouseDown = False
            Exit Sub
        End If
        Call RefreshWebBrowser(False)
    End Sub

    ''' <summary>
    ''' Returns the midpoint of the smallest and largest IDO value, as a Single. GPX search track
    ''' points and waypoints count only in GPX search mode. The photo array mDrawPicture.GPSIdo is
    ''' read from index 1 and skips entries equal to -1. The ±10000 starting values act as
    ''' sentinels: if nothing is found the result is (-10000 + 10000) / 2 = 0. With values 35.0 and
    ''' 35.2 it returns 35.1.
    ''' </summary>
    Private Function GetCenterIDO() As Single
        Dim MaxIdo As Single = CType(-10000, Single)
        Dim MInIdo As Single = CType(10000, Single)
        If m_FlagGPXSearchMode Then
            For i As Integer = 0 To mDrawPicture.GetUbound(m_GPXSearchPointInfoArray)
                Dim tmpGPXSearchInfoArray As ArrayList = m_GPXSearchPointInfoArray(i)
                For j As Integer = 0 To mDrawPicture.GetUboundArrayList(tmpGPXSearchInfoArray)
                    Dim tmpGPXSearchInfo As GPXSearchInfo = CType(tmpGPXSearchInfoArray(j), GPXSearchInfo)
                    If MInIdo > tmpGPXSearchInfo.IKptD.Y Then
                        MInIdo = CType(tmpGPXSearchInfo.IKptD.Y, Single)
                    End If
                    If MaxIdo < tmpGPXSearchInfo.IKptD.Y Then
                        MaxIdo = CType(tmpGPXSearchInfo.IKptD.Y, Single)
                    End If
                Next j
            Next i
            For i As Integer = 0 To mDrawPicture.GetUboundArrayList(m_GPXSearchWayPointInfoAL)
                Dim tmpGPXSearchWayPointInfo As GPXSearchWayPointInfo = CType(m_GPXSearchWayPointInfoAL(i), GPXSearchWayPointInfo)
                If MInIdo > tmpGPXSearchWayPointInfo.IKptD.Y Then
                    MInIdo = CType(tmpGPXSearchWayPointInfo.IKptD.Y, Single)
                End If
                If MaxIdo < tmpGPXSearchWayPointInfo.IKptD.Y Then
                    MaxIdo = CType(tmpGPXSearchWayPointInfo.IKptD.Y, Single)
                End If
            Next i
        End If
        For i As Integer = 1 To mDrawPicture.GetUbound(mDrawPicture.GPSIdo)
            If Not mDrawPicture.GPSIdo(i) = -1 Then
                If MaxIdo < mDrawPicture.GPSIdo(i) Then
                    MaxIdo = CType(mDrawPicture.GPSIdo(i), Single)
                End If
                If MInIdo > mDrawPicture.GPSIdo(i) Then
                    MInIdo = CType(mDrawPicture.GPSIdo(i), Single)
                End If
            End If
        Next i
        GetCenterIDO = (MaxIdo + MInIdo) / 2
    End Function

    ''' <summary>
    ''' Fills the ByRef pair with the extreme KEIDO (X) values from the same sources and under the
    ''' same rules as GetCenterIDO. With no values found, Max stays -10000 and Min stays 10000.
    ''' </summary>
    Private Sub GetMaxMinKEIDO(ByRef MaxKEIDO As Double, ByRef MInKEIDO As Double)
        MaxKEIDO = -10000
        MInKEIDO = 10000
        If m_FlagGPXSearchMode Then
            For i As Integer = 0 To mDrawPicture.GetUbound(m_GPXSearchPointInfoArray)
                Dim tmpGPXSearchInfoArray As ArrayList = m_GPXSearchPointInfoArray(i)
                For j As Integer = 0 To mDrawPicture.GetUboundArrayList(tmpGPXSearchInfoArray)
                    Dim tmpGPXSearchInfo As GPXSearchInfo = CType(tmpGPXSearchInfoArray(j), GPXSearchInfo)
                    If MInKEIDO > tmpGPXSearchInfo.IKptD.X Then
                        MInKEIDO = tmpGPXSearchInfo.IKptD.X
                    End If
                    If MaxKEIDO < tmpGPXSearchInfo.IKptD.X Then
                        MaxKEIDO = tmpGPXSearchInfo.IKptD.X
                    End If
                Next j
            Next i
            For i As Integer = 0 To mDrawPicture.GetUboundArrayList(m_GPXSearchWayPointInfoAL)
                Dim tmpGPXSearchWayPointInfo As GPXSearchWayPointInfo = CType(m_GPXSearchWayPointInfoAL(i), GPXSearchWayPointInfo)
                If MInKEIDO > tmpGPXSearchWayPointInfo.IKptD.X Then
                    MInKEIDO = tmpGPXSearchWayPointInfo.IKptD.X
                End If
                If MaxKEIDO < tmpGPXSearchWayPointInfo.IKptD.X Then
                    MaxKEIDO = tmpGPXSearchWayPointInfo.IKptD.X
                End If
            Next i
        End If
        For i As Integer = 1 To mDrawPicture.GetUbound(mDrawPicture.GPSKeido)
            If Not mDrawPicture.GPSKeido(i) = -1 Then
                If MaxKEIDO < mDrawPicture.GPSKeido(i) Then
                    MaxKEIDO = mDrawPicture.GPSKeido(i)
                End If
                If MInKEIDO > mDrawPicture.GPSKeido(i) Then
                    MInKEIDO = mDrawPicture.GPSKeido(i)
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Same scan as GetMaxMinKEIDO but over IDO (Y) values, returned as Double through the ByRef
    ''' pair.
    ''' </summary>
    Private Sub GetMaxMinIDO(ByRef MaxIDO As Double, ByRef MInIDO As Double)
        MaxIDO = -10000
        MInIDO = 10000
        If m_FlagGPXSearchMode Then
            For i As Integer = 0 To mDrawPicture.GetUbound(m_GPXSearchPointInfoArray)
                Dim tmpGPXSearchInfoArray As ArrayList = m_GPXSearchPointInfoArray(i)
                For j As Integer = 0 To mDrawPicture.GetUboundArrayList(tmpGPXSearchInfoArray)
                    Dim tmpGPXSearchInfo As GPXSearchInfo = CType(tmpGPXSearchInfoArray(j), GPXSearchInfo)
                    If MInIDO > tmpGPXSearchInfo.IKptD.Y Then
                        MInIDO = tmpGPXSearchInfo.IKptD.Y
                    End If
                    If MaxIDO < tmpGPXSearchInfo.IKptD.Y Then
                        MaxIDO = tmpGPXSearchInfo.IKptD.Y
                    End If
                Next j
            Next i
            For i As Integer = 0 To mDrawPicture.GetUboundArrayList(m_GPXSearchWayPointInfoAL)
                Dim tmpGPXSearchWayPointInfo As GPXSearchWayPointInfo = CType(m_GPXSearchWayPointInfoAL(i), GPXSearchWayPointInfo)
                If MInIDO > tmpGPXSearchWayPointInfo.IKptD.Y Then
                    MInIDO = tmpGPXSearchWayPointInfo.IKptD.Y
                End If
                If MaxIDO < tmpGPXSearchWayPointInfo.IKptD.Y Then
                    MaxIDO = tmpGPXSearchWayPointInfo.IKptD.Y
                End If
            Next i
        End If
        For i As Integer = 1 To mDrawPicture.GetUbound(mDrawPicture.GPSIdo)
            If Not mDrawPicture.GPSIdo(i) = -1 Then
                If MaxIDO < mDrawPicture.GPSIdo(i) Then
                    MaxIDO = mDrawPicture.GPSIdo(i)
                End If
                If MInIDO > mDrawPicture.GPSIdo(i) Then
                    MInIDO = mDrawPicture.GPSIdo(i)
                End If
            End If
        Next i

    End Sub

    Private Function GetCenterKEIDO() As Double
        Dim MaxKEIDO As Double
        Dim MInKEIDO As Double
        Call GetMaxMinKEIDO(MaxKEIDO, MInKEIDO)
        GetCenterKEIDO = (MaxKEIDO + MInKEIDO) / 2
    End Function

    ''' <summary>
    ''' Span between the extremes. With no points the sentinels give |-10000 - 10000| = 20000, which
    ''' makes both zoom tables return their lowest level.
    ''' </summary>
    Private Function MaxDeffOfIDO() As Double
        Dim MaxIDO As Double
        Dim MInIDO As Double

        Call GetMaxMinIDO(MaxIDO, MInIDO)
        MaxDeffOfIDO = Math.Abs(MaxIDO - MInIDO)
    End Function

    Private Function MaxDeffOfKEIDO() As Double
        Dim MaxKEIDO As Double
        Dim MInKEIDO As Double

        Call GetMaxMinKEIDO(MaxKEIDO, MInKEIDO)
        MaxDeffOfKEIDO = Math.Abs(MaxKEIDO - MInKEIDO)
    End Function

    ''' <summary>
    ''' The Google map kind uses the weighted-span table; every other kind uses the span-doubling
    ''' table.
    ''' </summary>
    Private Function GetScaleEx() As Integer
        If m_MapKind = EnumMapKind.MM_GoogleMap Then
            GetScaleEx = GetScale()
        Else
            GetScaleEx = GetZoomEx()
        End If
    End Function

    ''' <summary>
    ''' Weights the IDO span by 110 and the KEIDO span by 90, takes the larger, and picks a level
    ''' from thresholds that roughly double per step. Below 20, GPX search mode gets one level less.
    ''' Example: IDO span 0.01 gives 1.1 and KEIDO span 0.005 gives 0.45. The larger, 1.1, is under
    ''' 1.2, so the result is 17, or 16 in GPX search mode. With no points the weighted span is
    ''' 2,200,000, which gives 2.
    ''' </summary>
    Private Function GetScale() As Integer
        Dim IDODefLen As Double = MaxDeffOfIDO() * 110
        Dim KEIDODefLen As Double = MaxDeffOfKEIDO() * 90
        Dim maxDefLen As Double
        If IDODefLen > KEIDODefLen Then
            maxDefLen = IDODefLen
        Else
            maxDefLen = KEIDODefLen

        End If
        If maxDefLen < 0.6 Then
            If m_FlagGPXSearchMode = True Then
                GetScale = 17
            Else
                GetScale = 18
            End If
        ElseIf maxDefLen < 1.2 Then
            If m_FlagGPXSearchMode = True Then
                GetScale = 16
            Else
                GetScale = 17
            End If
            '2.4だと2分くらいの幅,5分で9.8、10分で19.5、20分で39//2.5‛で2分30秒,5‛で9.8‛
            '10‛で19.5、20‛で39//2.5秒で76m，5秒で153、10秒で305、20秒で610
        ElseIf maxDefLen < 2.4 Then
            If m_FlagGPXSearchMode = True Then
                GetScale = 15
            Else
                GetScale = 16
            End If
        ElseIf maxDefLen < 5 Then
            If m_FlagGPXSearchMode = True Then
                GetScale = 14
            Else
                GetScale = 15
            End If
        ElseIf maxDefLen < 10 Then
            If m_FlagGPXSearchMode = True Then
                GetScale = 13
            Else
                GetScale = 14
            End If
        ElseIf maxDefLen < 20 Then
            If m_FlagGPXSearchMode = True Then
                GetScale = 12
            Else
                GetScale = 13
            End If
        ElseIf maxDefLen < 39 Then
            GetScale = 12
        ElseIf maxDefLen < 78 Then
            GetScale = 11
        ElseIf maxDefLen < 156 Then
            GetScale = 10
        ElseIf maxDefLen < 313 Then
            GetScale = 9
        ElseIf maxDefLen < 625 Then
            GetScale = 8
        ElseIf maxDefLen < 1250 Then
            GetScale = 7
        ElseIf maxDefLen < 2500 Then
            GetScale = 6
        ElseIf maxDefLen < 5000 Then
            GetScale = 5
        ElseIf maxDefLen < 10000 Then
            GetScale = 4
        ElseIf maxDefLen < 20000 Then
            GetScale = 3
        Else
            GetScale = 2
        End If

    End Function

    ''' <summary>
    ''' Each row's limits double: a row matches only when the IDO span is under its limit and the
    ''' KEIDO span is under twice that. The first match wins, counting down from 18. Example: IDO
    ''' 0.1 and KEIDO 0.1 fail every row through 0.0625 and match 0.125/0.25, giving 18 - 7 + 1 =
    ''' 12. Anything too wide for the 8/16 row gives 5.
    ''' </summary>
    Private Function GetZoomEx() As Integer
        Dim IDODefLen As Double = MaxDeffOfIDO()
        Dim KEIDODefLen As Double = MaxDeffOfKEIDO()
        Dim BaseZoom As Integer = 18
        'Zoom 18のときのWebBrouserの幅[0.000976562	0.001953125
        If IDODefLen < 0.000976562 And KEIDODefLen < 0.001953125 Then
            GetZoomEx = BaseZoom
        ElseIf IDODefLen < 0.001953125 And KEIDODefLen < 0.00390625 Then
            GetZoomEx = BaseZoom - 1
        ElseIf IDODefLen < 0.00390625 And KEIDODefLen < 0.0078125 Then
            GetZoomEx = BaseZoom - 2
        ElseIf IDODefLen < 0.0078125 And KEIDODefLen < 0.015625 Then
            GetZoomEx = BaseZoom - 3 + 1
        ElseIf IDODefLen < 0.015625 And KEIDODefLen < 0.03125 Then
            GetZoomEx = BaseZoom - 4 + 1
        ElseIf IDODefLen < 0.03125 And KEIDODefLen < 0.0625 Then
            GetZoomEx = BaseZoom - 5 + 1
        ElseIf IDODefLen < 0.0625 And KEIDODefLen < 0.125 Then
            GetZoomEx = BaseZoom - 6 + 1
        ElseIf IDODefLen < 0.125 And KEIDODefLen < 0.25 Then
            GetZoomEx = BaseZoom - 7 + 1
        ElseIf IDODefLen < 0.25 And KEIDODefLen < 0.5 Then
            GetZoomEx = BaseZoom - 8 + 1
        ElseIf IDODefLen < 0.5 And KEIDODefLen < 1 Then
            GetZoomEx = BaseZoom - 9 + 1
        ElseIf IDODefLen < 1 And KEIDODefLen < 2 Then
            GetZoomEx = BaseZoom - 10 + 1
        ElseIf IDODefLen < 2 And KEIDODefLen < 4 Then
            GetZoomEx = BaseZoom - 11 + 1
        ElseIf IDODefLen < 4 And KEIDODefLen < 8 Then
            GetZoomEx = BaseZoom - 12 + 1
        ElseIf IDODefLen < 8 And KEIDODefLen < 16 Then
            GetZoomEx = BaseZoom - 13 + 1
        Else
            GetZoomEx = BaseZoom - 14 + 1
        End If

    End Function

    ''' <summary>
    ''' Measures text with frmMain's graphics after scaling the given font size by 72 / DpiX, e.g.
    ''' size 10 at 96 dpi becomes 7.5.
    ''' </summary>
    Private Function GetLabelSize(ByVal strText As String, ByVal strFontName As String, ByVal tmpFontSize As Single) As SizeF
        Dim g As Graphics = frmMain.CreateGraphics()

        Dim DpiX As Single = g.DpiX
        Dim CPointToPixelX As Single = 72 / DpiX     '96f,俗にいう1Pointは、1/72インチ

        tmpFontSize = tmpFontSize * CPointToPixelX
        Dim fnt As New Font(strFontName, tmpFontSize)
        GetLabelSize = g.MeasureString(strText, fnt)
        fnt.Dispose()
        g.Dispose()
    End Function

    ''' <summary>
    ''' Writes a 32×32 all-white PNG to
    ''' ApplicationData\Sky-eye\Google_Map\image\search\image\waypointlabelbackcolor.png,
    ''' overwriting any existing file. A separator is appended to a folder path only when one is
    ''' missing. The directory is not created here, so it must already exist for Save to succeed.
    ''' </summary>
    Private Sub MakeWayPointMark()

        Dim imageFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        If imageFolderPath.Substring(imageFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            imageFolderPath = imageFolderPath & strPathSeparatorChar
        End If

        imageFolderPath = imageFolderPath & "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar & "image" & strPathSeparatorChar
        If imageFolderPath.Substring(imageFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            imageFolderPath = imageFolderPath & strPathSeparatorChar
        End If

        Dim strFile As String = imageFolderPath & "search" & strPathSeparatorChar & "image" & strPathSeparatorChar & "waypointlabelbackcolor.png"

        ' 32×32の画像を作成
        Using bmp As New Bitmap(32, 32)

            ' 白色で塗りつぶし
            Using g As Graphics = Graphics.FromImage(bmp), br As New SolidBrush(Color.White)
                g.FillRectangle(br, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            ' ファイルに保存
            bmp.Save(strFile, System.Drawing.Imaging.ImageFormat.Png)
        End Using

    End Sub

    ''' <summary>
    ''' Replaces every 背景色 placeholder with white or with color.transparent, depending on
    ''' FlagLabelBackColorShow. Because the parameter is ByRef, the caller's string is changed as
    ''' well as returned.
    ''' </summary>
    Private Function GetGPXPreText(ByRef strText As String) As String
        Dim strBackColor As String
        If m_GPXInfo.FlagLabelBackColorShow Then
            strBackColor = "#FFFFFF"
        Else
            strBackColor = "color.transparent"
        End If
        strText = strText.Replace("背景色", strBackColor)
        GetGPXPreText = strText
    End Function

    ''' <summary>
    ''' Picks the info-window template by map kind, then sets its 単位度分秒 placeholder to true only for
    ''' degree-minute-second units.
    ''' </summary>
    Private Function GetInfoWindowRightClick() As String
        Dim strInfoWindow As String = String.Empty
        If m_MapKind = EnumMapKind.MM_GoogleMap Then
            strInfoWindow = My.Resources.infowindow
        Else
            strInfoWindow = My.Resources.infowindowOpenLayers
        End If
        If m_DegUnit = EnumDegUnit.MM_DegreeMinitsSeconds Then
            strInfoWindow = strInfoWindow.Replace("単位度分秒", "true")
        Else
            strInfoWindow = strInfoWindow.Replace("単位度分秒", "false")
        End If
        GetInfoWindowRightClick = strInfoWindow
    End Function
    ''' <summary>
    ''' Makes sure cross32.ico exists in the images folder under mapFolderPath, writing it from the
    ''' resource icon only when missing, so existing files are left alone. It then returns the
    ''' cross-line template for the current map kind with the centre coordinates and z-order filled
    ''' in. The images folder is not created here.
    ''' </summary>
    Private Function GetCrossLineText(ByVal centerIDO As Double, ByVal centerKEIDO As Double, ByVal mapFolderPath As String, ByVal MaxZorder As Integer) As String

        GetCrossLineText = String.Empty

        ' Appends a separator when mapFolderPath lacks one, so the file name below joins cleanly.
        If mapFolderPath.Substring(mapFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            mapFolderPath = mapFolderPath & strPathSeparatorChar
        End If

        Dim strFile As String = mapFolderPath & "images\cross32.ico"

        If Not My.Computer.FileSystem.FileExists(strFile) Then

            Dim bmp As Icon
            bmp = My.Resources.cross32

            Dim fs As FileStream = New FileStream(strFile, FileMode.Create, FileAccess.Write)
            bmp.Save(fs)
            fs.Close()
            bmp.Dispose()
        End If
        Dim strCrossLine As String
        If m_MapKind = EnumMapKind.MM_GoogleMap Then
            strCrossLine = My.Resources.crossline
        Else
            strCrossLine = My.Resources.crosslineOpenLayers
        End If

        ' Replace swaps every occurrence of "IDO", "KEI" and "順序" in the template, in that order,
        ' so those letters must not appear anywhere else in it. The numbers are formatted with the
        ' invariant culture, so the decimal mark is always a period.
        strCrossLine = strCrossLine.Replace("IDO", centerIDO.ToString(System.Globalization.CultureInfo.InvariantCulture))
        strCrossLine = strCrossLine.Replace("KEI", centerKEIDO.ToString(System.Globalization.CultureInfo.InvariantCulture))
        ' MaxZorder is written with the current culture's integer format.
        strCrossLine = strCrossLine.Replace("順序", MaxZorder.ToString())

        Return strCrossLine
    End Function

End Class
