Imports System.IO
Imports System.Globalization
Imports System.Text
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft

Partial Public Class frmGoogleMap
    Inherits Form



    ''' <summary>
    ''' Builds the OpenLayers script for the loaded GPX data by filling placeholder tokens in
    ''' resource templates and joining the results. The order is one pre-track block, then for each
    ''' track its point blocks and a closing block, then one block per waypoint, then optional start
    ''' points, and last the common ending template. Each Replace matches the whole token text, so a
    ''' value appears in the script only where the template contains that exact token.
    ''' </summary>
    Private Function GetGPXTextOpenLayers() As String

        Dim strReadText As String = String.Empty
        Dim DataLength As Single
        Dim DataPointTextX As Single
        Dim DataPointTextY As Single
        Dim strFontFamily As String
        Dim DataPointStringFormat As String
        Dim DataPointBrushColor As String
        Dim DataPointPenColor As String
        Dim m_text As String
        Dim strLine As String
        Dim X0 As Double
        Dim Y0 As Double
        Dim ii As Integer
        Dim jj As Integer
        Dim strLabel As String
        Dim strDateTime As String
        Dim elevation As String
        Dim kyori As String
        ' This font size and family are passed to GetLabelSize below, and the measured SizeF sets
        ' the size and offsets of each waypoint label image.
        DataLength = 11.0!
        strFontFamily = "MS UI Gothic"

        Dim DataPointStringFormat2 As String
        DataPointStringFormat2 = "0"
        ' Both colours are turned into hex strings once. The brush colour fills track-point
        ' circles, and the pen colour draws track lines and start points.
        DataPointBrushColor = cGPXData.GetHexColor(cGPXData.retColor(cGPXData.m_GPXInfo.GPXCircleColorIndex))
        DataPointPenColor = cGPXData.GetHexColor(cGPXData.retColor(cGPXData.m_GPXInfo.GPXLineColorIndex))


        Dim LinePenWidth As Single
        ' When lines are hidden, no track blocks are written at all, so the track-point circles
        ' controlled by FlagCircleShow disappear too.
        If cGPXData.m_GPXInfo.FlagLineShow = True Then
            strLine = My.Resources.GPXPreTrackOpenLayers
            strLine = strLine.Replace("線色", DataPointPenColor)
            ' The pen width is the weight for the chosen index times CPointToPixelX; for example,
            ' a weight of 2 with a factor of 1.5 gives 3. LinePenWidth is declared outside this
            ' block because it also sets the circle radius further down.
            LinePenWidth = cGPXData.retLineWeight(cGPXData.m_GPXInfo.GPXLineWeightIndex) * CPointToPixelX
            strLine = strLine.Replace("線幅", CStr(LinePenWidth))
            strReadText = strReadText & vbNewLine & strLine

            Dim m_drawcount As Integer
            m_drawcount = 0

            ' The outer index ii picks a track from m_GPXSearchPointInfoArray, whose entries are
            ' ArrayLists of GPXSearchInfo points. The inner index jj walks that track's points in
            ' stored order.
            For ii = 0 To mDrawPicture.GetUbound(cGPXData.m_GPXSearchPointInfoArray)
                Dim GPXSearchPointInfoAL As ArrayList = CType(cGPXData.m_GPXSearchPointInfoArray(ii), ArrayList)
                For jj = 0 To mDrawPicture.GetUboundArrayList(GPXSearchPointInfoAL)
                    strLine = My.Resources.GPXTrackOpenLayers
                    Dim GPXSearchInfo As cGPXData.GPXSearchInfo
                    GPXSearchInfo = CType(GPXSearchPointInfoAL.Item(jj), cGPXData.GPXSearchInfo)
                    ' The GPX path removes this token, while GetGPSLineTextOpenLayers puts "//" in
                    ' its place, so one track-point template serves both sources.
                    strLine = strLine.Replace("GPXGPS切り替え", String.Empty)
                    ' Track blocks are numbered with ii itself, so the first track is 0, while
                    ' waypoints and start points below count from 1.
                    strLine = strLine.Replace("番号", ii.ToString)
                    ' Coordinates use the invariant culture, so the decimal separator is a period
                    ' whatever the user's locale is.
                    strLine = strLine.Replace("経路経度", GPXSearchInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
                    strLine = strLine.Replace("経路緯度", GPXSearchInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))
                    ' Elevation is rounded to three decimals with Math.Round's default to-even
                    ' rule and is formatted with the current culture, not the invariant one.
                    elevation = Math.Round(GPXSearchInfo.elevation, 3).ToString
                    strLine = strLine.Replace("標高", elevation)
                    strDateTime = GPXSearchInfo.strDateTime
                    strLine = strLine.Replace("日時", strDateTime)
                    ' kyori is divided by 1000 and rounded to three places; for example, 12345.6
                    ' becomes 12.3456 and then 12.346.
                    kyori = Math.Round(CDbl(GPXSearchInfo.kyori / 1000), 3).ToString
                    strLine = strLine.Replace("距離", kyori)
                    strLine = strLine & vbNewLine
                    strReadText = strReadText & vbNewLine & strLine
                    m_drawcount = m_drawcount + 1
                Next

                ' This is the closing block for track ii. It is written even when the track has no
                ' points, and it carries the same number as the point blocks above so that the two
                ' pair up.
                strLine = My.Resources.GPXEndTrackOpenLayers
                strLine = strLine.Replace("番号", ii.ToString)
                strLine = strLine.Replace("GPX照査しない", "false")
                ' Whether track-point circles show is decided per track by writing a literal true
                ' or false into the template.
                If cGPXData.m_GPXInfo.FlagCircleShow = True Then
                    strLine = strLine.Replace("フラグトラックポイント", "true")
                Else
                    strLine = strLine.Replace("フラグトラックポイント", "false")
                End If
                Dim ComparisonCircleSize As Single
                ' The circle radius is half the line width, with a floor of 1. A width of 1.5
                ' gives 0.75, which is raised to 1, and a width of 4 gives 2.
                ComparisonCircleSize = LinePenWidth / 2
                If ComparisonCircleSize < 1! Then ComparisonCircleSize = 1!
                Dim CircleSize As String
                CircleSize = CStr(ComparisonCircleSize)
                strLine = strLine.Replace("トラックポイントの半径", CircleSize)
                strLine = strLine.Replace("トラックポイントの色", DataPointBrushColor)
                strReadText = strReadText & vbNewLine & strLine
            Next
        End If

        Dim Label As String
        Dim LabelBackColor As String
        Dim WayPointMarker As String
        ' Waypoints are always looped over here. Each display flag only decides whether its
        ' fragment is filled in or left as an empty string.
        For ii = 0 To mDrawPicture.GetUboundArrayList(cGPXData.m_GPXSearchWayPointInfoAL)
            Dim GPXSearchWayPointInfo As cGPXData.GPXSearchWayPointInfo
            GPXSearchWayPointInfo = CType(cGPXData.m_GPXSearchWayPointInfoAL(ii), cGPXData.GPXSearchWayPointInfo)

            Dim siz As SizeF
            ' The label text is measured in the fixed font so that the background image and the
            ' label offset match the text's size.
            siz = GetLabelSize(GPXSearchWayPointInfo.strLabel, strFontFamily, DataLength)

            strLine = My.Resources.GPXWayPointCommonOpenLayers
            ' Waypoints are numbered from 1, and every fragment of one waypoint gets the same
            ' number so they refer to one another.
            strLine = strLine.Replace("番号", CStr(ii + 1))
            strLine = strLine.Replace("ウェイポイント経度", GPXSearchWayPointInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
            strLine = strLine.Replace("ウェイポイント緯度", GPXSearchWayPointInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))

            LabelBackColor = String.Empty
            ' The background fragment uses a fixed image file name and is sized to the measured
            ' label, with zero offsets.
            If cGPXData.m_GPXInfo.FlagLabelBackColorShow = True Then
                LabelBackColor = My.Resources.GPXWayPointLabelBackColorOpenLayers
                LabelBackColor = LabelBackColor.Replace("番号", CStr(ii + 1))
                LabelBackColor = LabelBackColor.Replace("背景画像", "waypointlabelbackcolor.png")
                LabelBackColor = LabelBackColor.Replace("画像の高さ", CStr(siz.Height))
                LabelBackColor = LabelBackColor.Replace("画像の幅", CStr(siz.Width))
                LabelBackColor = LabelBackColor.Replace("画像のX方向オフセット", "0")
                LabelBackColor = LabelBackColor.Replace("画像のY方向オフセット", "0")
            End If
            Label = String.Empty
            If cGPXData.m_GPXInfo.FlagLabelTextShow = True Then
                Label = My.Resources.GPXWayPointLabelTextOpenLayers
                Label = Label.Replace("番号", CStr(ii + 1))
                ' The name goes through ToScriptStringContent, so quotes, backslashes and
                ' characters such as < in a waypoint name are written as escape sequences in the
                ' script text.
                Label = Label.Replace("名前", ToScriptStringContent(GPXSearchWayPointInfo.strLabel))
                ' The label is shifted by half the measured width and by the full height; for
                ' example, a 60 by 14 label gets offsets 30 and 14.
                Label = Label.Replace("ラベルのX方向オフセット", CStr(siz.Width / 2))
                Label = Label.Replace("ラベルのY方向オフセット", CStr(siz.Height))
            End If
            WayPointMarker = String.Empty
            If cGPXData.m_GPXInfo.FlagWayPointShow = True Then
                WayPointMarker = My.Resources.GPXWayPointMarkerOpenLayers
                WayPointMarker = WayPointMarker.Replace("番号", CStr(ii + 1))
                ' The marker image name is taken from m_PinMarkerNameArray at the colour index
                ' chosen for waypoints.
                WayPointMarker = WayPointMarker.Replace("ウェイポイントマーカー画像", cGPXData.m_PinMarkerNameArray(cGPXData.m_GPXInfo.GPXWayPointBackColorIndex))
                ' Here the marker is fixed at 32 by 32 with a vertical offset of -16, whatever the
                ' label's size.
                WayPointMarker = WayPointMarker.Replace("画像の高さ", "32")
                WayPointMarker = WayPointMarker.Replace("画像の幅", "32")
                WayPointMarker = WayPointMarker.Replace("画像のX方向オフセット", "0")
                WayPointMarker = WayPointMarker.Replace("画像のY方向オフセット", "-16")
            End If
            ' The four fragments are joined with line breaks even when some are empty, so a hidden
            ' part leaves only a blank line.
            m_text = vbNewLine & strLine & vbNewLine & LabelBackColor & vbNewLine & Label & vbNewLine & WayPointMarker
            strReadText = strReadText & m_text
        Next

        'スタート/エンドポイント
        If cGPXData.m_GPXInfo.FlagStartPointShow = True Then
            Dim SearchPointInfo As ArrayList
            ' A start point is taken from the first point of each track. Tracks whose upper bound
            ' is below 0 are skipped before SearchPointInfo(0) is read.
            For ii = 0 To mDrawPicture.GetUbound(cGPXData.m_GPXSearchPointInfoArray)
                SearchPointInfo = CType(cGPXData.m_GPXSearchPointInfoArray(ii), ArrayList)
                ' This check stops an empty track from reaching the read of index 0 below.
                If mDrawPicture.GetUboundArrayList(SearchPointInfo) < 0 Then Continue For
                strLine = My.Resources.GPXStartPointOpenLayers
                Dim GPXSearchInfo As cGPXData.GPXSearchInfo
                GPXSearchInfo = CType(SearchPointInfo(0), cGPXData.GPXSearchInfo)
                ' Start points are numbered from 1, use the line pen colour and have a fixed
                ' radius of 10.
                strLine = strLine.Replace("番号", (ii + 1).ToString)
                strLine = strLine.Replace("スタートポイントの色", DataPointPenColor)
                strLine = strLine.Replace("始点経度", GPXSearchInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
                strLine = strLine.Replace("始点緯度", GPXSearchInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))
                strLine = strLine.Replace("始点の半径", "10")
                strReadText = strReadText & vbNewLine & strLine
            Next
        End If

        'ヘッダー部追記
        strLine = My.Resources.GPSGPXCommonEndOpenLayers
        ' The common ending template is always added last, even when no track or waypoint block
        ' was written.
        strReadText = strReadText & vbNewLine & strLine

        Return strReadText


    End Function

    ''' <summary>
    ''' Makes sure MarkerWithLabel.js exists in a fixed two-level subfolder of the per-user
    ''' application data folder. The file is written from resources only when it is absent, so an
    ''' existing copy is never overwritten.
    ''' </summary>
    Private Sub SetMarkerWithLabel()

        Dim markerWithLabelScript As String
        Dim strText As String

        'API用マーカーWithLabel情報
        Dim ApplicationDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' A separator is added only when the path does not already end with one, so the subfolder
        ' names are always joined with exactly one separator.
        If ApplicationDataPath.Substring(ApplicationDataPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            ApplicationDataPath = ApplicationDataPath & mDrawPicture.strPathSeparatorChar
        End If
        ' The same folder path is built in GetGPXText and GetGPSLineText, so all three methods
        ' write into one folder.
        ApplicationDataPath = ApplicationDataPath & "Sky-eye" & mDrawPicture.strPathSeparatorChar & "Google_Map" & mDrawPicture.strPathSeparatorChar
        ' Errors while creating the folder are swallowed. If the folder still does not exist, the
        ' WriteAllText call below raises the exception instead.
        If My.Computer.FileSystem.DirectoryExists(ApplicationDataPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(ApplicationDataPath)
            Catch ex As Exception

            End Try
        End If
        Dim scriptPath As String
        scriptPath = ApplicationDataPath & "MarkerWithLabel.js"
        If My.Computer.FileSystem.FileExists(scriptPath) = False Then
            ' UTF8Encoding(False) writes UTF-8 without a byte order mark.
            Dim enc As Encoding = New UTF8Encoding(False)
            markerWithLabelScript = My.Resources.MarkerWithLabel
            File.WriteAllText(scriptPath, markerWithLabelScript, enc)
        End If


    End Sub
    ''' <summary>
    ''' Builds the Google Maps script text for GPX data. It first writes the helper script files and
    ''' prepares the marker images, then writes for each non-empty track its point blocks, a closing
    ''' block and a polyline overlay. After that come the waypoint labels and markers, then the
    ''' start points. Unlike GetGPXTextOpenLayers, it adds no common ending template.
    ''' </summary>
    Private Function GetGPXText() As String
        Dim DataLength As Single
        Dim m_text As String
        Dim strReadText As String
        Dim DataPointTextX As Single
        Dim DataPointTextY As Single
        Dim strFontFamily As String
        Dim DataPointStringFormat As String
        Dim DataPointBrushColor As String
        Dim DataPointPenColor As String
        Dim idoTemp As String
        Dim keidoTemp As String
        Dim TrackPointPenWeight As Integer
        Dim p As Integer
        Dim ApplicationDataPath As String
        Dim APIKeyPath As String
        DataLength = 11.0!
        strReadText = String.Empty
        strFontFamily = "MS UI Gothic"

        Dim DataPointStringFormat2 As String
        DataPointStringFormat2 = "0"
        DataPointBrushColor = cGPXData.GetHexColor(cGPXData.retColor(cGPXData.m_GPXInfo.GPXCircleColorIndex))
        ' The folder is prepared the same way as in SetMarkerWithLabel, and MarkerWithLabel.js is
        ' again written only when it is missing.
        ApplicationDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If ApplicationDataPath.Substring(ApplicationDataPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            ApplicationDataPath = ApplicationDataPath & mDrawPicture.strPathSeparatorChar
        End If
        ApplicationDataPath = ApplicationDataPath & "Sky-eye" & mDrawPicture.strPathSeparatorChar & "Google_Map" & mDrawPicture.strPathSeparatorChar
        If My.Computer.FileSystem.DirectoryExists(ApplicationDataPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(ApplicationDataPath)
            Catch ex As Exception

            End Try
        End If
        APIKeyPath = ApplicationDataPath & "MarkerWithLabel.js"
        If My.Computer.FileSystem.FileExists(APIKeyPath) = False Then
            Dim enc As Encoding = New UTF8Encoding(False)
            m_text = My.Resources.MarkerWithLabel
            File.WriteAllText(APIKeyPath, m_text, enc)
        End If
        ' polygonzo.js is deleted and rewritten from resources on every call, so the copy on disk
        ' follows the resource. If the delete fails, the old file stays and the FileExists check
        ' below skips rewriting it.
        APIKeyPath = ApplicationDataPath & "polygonzo.js"
        If My.Computer.FileSystem.FileExists(APIKeyPath) = True Then
            Try
                My.Computer.FileSystem.DeleteFile(APIKeyPath)
            Catch ex As Exception

            End Try
        End If
        ' After a successful delete this branch always runs and writes a fresh copy.
        If My.Computer.FileSystem.FileExists(APIKeyPath) = False Then
            Dim enc As Encoding = New UTF8Encoding(False)
            m_text = My.Resources.polygonzo
            File.WriteAllText(APIKeyPath, m_text, enc)
        End If

        'マーカーPINデータ作成
        cGPXData.MakePinMarker()
        ' The marker images are prepared before the waypoint section, which refers to image names
        ' in m_PinMarkerNameArray.
        cGPXData.MakeStartPointPNG()

        'CPoint
        Dim DataPointStringFormatSame As String
        Dim LatLngSame As String

        DataPointPenColor = cGPXData.GetHexColor(cGPXData.retColor(cGPXData.m_GPXInfo.GPXLineColorIndex))
        Dim pCounter As Integer
        pCounter = 0
        ' Only tracks with at least one point write anything here; an empty track gets neither
        ' point blocks nor an overlay.
        If cGPXData.m_GPXInfo.FlagLineShow = True Then
            For ii As Integer = 0 To mDrawPicture.GetUbound(cGPXData.m_GPXSearchPointInfoArray)
                Dim GPXSearchPointInfoAL As ArrayList = CType(cGPXData.m_GPXSearchPointInfoArray(ii), ArrayList)
                If mDrawPicture.GetUboundArrayList(GPXSearchPointInfoAL) >= 0 Then
                    For jj As Integer = 0 To mDrawPicture.GetUboundArrayList(GPXSearchPointInfoAL)
                        m_text = My.Resources.GPXTrack
                        Dim GPXSearchInfo As cGPXData.GPXSearchInfo
                        GPXSearchInfo = CType(GPXSearchPointInfoAL.Item(jj), cGPXData.GPXSearchInfo)
                        ' Point blocks use ii as the track number, while the overlay blocks below
                        ' use ii + 1 for the same track.
                        m_text = m_text.Replace("番号", ii.ToString)
                        m_text = m_text.Replace("経路経度", GPXSearchInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
                        m_text = m_text.Replace("経路緯度", GPXSearchInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))
                        Dim elevation As String = Math.Round(GPXSearchInfo.elevation, 3).ToString
                        m_text = m_text.Replace("標高", elevation)
                        Dim strDateTime As String = GPXSearchInfo.strDateTime
                        m_text = m_text.Replace("日時", strDateTime)
                        Dim kyori As String = Math.Round(CDbl(GPXSearchInfo.kyori / 1000), 3).ToString
                        m_text = m_text.Replace("距離", kyori)
                        m_text = m_text & vbNewLine
                        strReadText = strReadText & m_text
                    Next
                    ' This closes the point data of track ii, with the literal false written into
                    ' its flag token.
                    m_text = My.Resources.GPXEndTrack
                    m_text = m_text.Replace("番号", ii.ToString)
                    m_text = m_text.Replace("GPX照査しない", "false")
                    m_text = m_text & vbNewLine
                    strReadText = strReadText & m_text
                    ' The overlay opening, the coordinate pairs of this track and GPSOverlayEnd
                    ' must stay in this order to form one overlay block numbered ii + 1.
                    m_text = My.Resources.GPSOverlayPreText
                    m_text = m_text.Replace("番号", CStr(ii + 1))
                    m_text = m_text & vbNewLine
                    strReadText = strReadText & m_text
                    For jj As Integer = 0 To mDrawPicture.GetUboundArrayList(GPXSearchPointInfoAL)
                        Dim GPXSearchInfo As cGPXData.GPXSearchInfo
                        GPXSearchInfo = CType(GPXSearchPointInfoAL.Item(jj), cGPXData.GPXSearchInfo)
                        m_text = My.Resources.GPSOverlayKEIDOIDO
                        m_text = m_text.Replace("経路経度", GPXSearchInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
                        m_text = m_text.Replace("経路緯度", GPXSearchInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))
                        ' A comma follows every pair except the last, giving a comma-separated
                        ' list; three points yield two commas.
                        If jj < mDrawPicture.GetUboundArrayList(GPXSearchPointInfoAL) Then m_text = m_text & ","
                        m_text = m_text & vbNewLine
                        strReadText = strReadText & m_text
                        pCounter = pCounter + 1
                    Next
                    m_text = My.Resources.GPSOverlayEnd
                    m_text = m_text.Replace("番号", CStr(ii + 1))
                    m_text = m_text.Replace("線色", DataPointPenColor)
                    Dim LinePenWidth As Single
                    LinePenWidth = cGPXData.retLineWeight(cGPXData.m_GPXInfo.GPXLineWeightIndex) * CPointToPixelX
                    ' CInt rounds the scaled width to the nearest integer, with ties going to the
                    ' even number; 2.5 gives 2 and 3.5 gives 4.
                    TrackPointPenWeight = CInt(LinePenWidth)
                    m_text = m_text.Replace("線幅", TrackPointPenWeight.ToString)
                    ' The bring-to-front flag is written as lower-case true or false.
                    m_text = m_text.Replace("順序", cPublicVar.m_FlagGPXLineBringToFront.ToString.ToLower)
                    If cGPXData.m_GPXInfo.FlagCircleShow = True Then
                        m_text = m_text.Replace("フラグトラックポイント", "true")
                    Else
                        m_text = m_text.Replace("フラグトラックポイント", "false")
                    End If
                    Dim ComparisonCircleSize As Single
                    ' The radius is half of the integer width, with a floor of 1. Width 3 gives
                    ' 1.5, and width 1 gives 0.5, which is raised to 1.
                    ComparisonCircleSize = CSng(TrackPointPenWeight / 2)
                    If ComparisonCircleSize < 1! Then ComparisonCircleSize = 1!
                    Dim CircleSize As String
                    CircleSize = CStr(ComparisonCircleSize)
                    m_text = m_text.Replace("トラックポイントの半径", CircleSize)
                    m_text = m_text.Replace("トラックポイントの色", DataPointBrushColor)
                    m_text = m_text & vbNewLine
                    strReadText = strReadText & m_text
                End If
            Next
        End If

        'マーカーWithLabel用
        Dim si1momoji As Single
        si1momoji = 1.0!

        Dim strHead As String = String.Empty
        Dim strTop As String
        Dim strMiddle As String
        Dim strBottom As String
        ' The waypoint loop runs when either label or marker display is on; with both off, no
        ' waypoint blocks are written.
        If cGPXData.m_GPXInfo.FlagLabelTextShow = True Or cGPXData.m_GPXInfo.FlagWayPointShow = True Then
            For ii As Integer = 0 To mDrawPicture.GetUboundArrayList(cGPXData.m_GPXSearchWayPointInfoAL)
                Dim GPXSearchWayPointInfo As cGPXData.GPXSearchWayPointInfo
                GPXSearchWayPointInfo = CType(cGPXData.m_GPXSearchWayPointInfoAL(ii), cGPXData.GPXSearchWayPointInfo)
                Dim siz As SizeF
                siz = GetLabelSize(GPXSearchWayPointInfo.strLabel, strFontFamily, DataLength)

                m_text = My.Resources.GPXWayPointCommon
                m_text = m_text.Replace("番号", CStr(ii + 1))
                m_text = m_text.Replace("ウェイポイント経度", GPXSearchWayPointInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
                m_text = m_text.Replace("ウェイポイント緯度", GPXSearchWayPointInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))

                'ラベルを作成するm_textをセットする
                strTop = String.Empty
                strMiddle = String.Empty
                strBottom = String.Empty
                If cGPXData.m_GPXInfo.FlagLabelTextShow = True Then
                    strMiddle = My.Resources.GPXWayPointLabel
                    ' The visibility token begins with the name token, so it must be replaced
                    ' first. Otherwise the name would be put inside it and the rest of the token
                    ' would be left in the script.
                    strMiddle = strMiddle.Replace("名前表示非表示", "true")
                    strMiddle = strMiddle.Replace("番号", CStr(ii + 1))
                    strMiddle = strMiddle.Replace("名前", ToScriptStringContent(System.Net.WebUtility.HtmlEncode(GPXSearchWayPointInfo.strLabel)))
                    ' si1momoji is 1 and is formatted with the current culture, which gives "1".
                    strMiddle = strMiddle.Replace("背景表示非表示", si1momoji.ToString)

                    ' Label offsets are fixed at -32 in both directions.
                    strMiddle = strMiddle.Replace("X方向オフセット", "-32")
                    strMiddle = strMiddle.Replace("Y方向オフセット", "-32")
                End If

                If cGPXData.m_GPXInfo.FlagWayPointShow = True Then
                    strBottom = My.Resources.GPXWayPointMarker
                    strBottom = strBottom.Replace("表示非表示", "true")
                    strBottom = strBottom.Replace("番号", CStr(ii + 1))
                    strBottom = strBottom.Replace("ウェイポイントマーカー画像", cGPXData.m_PinMarkerNameArray(cGPXData.m_GPXInfo.GPXWayPointBackColorIndex))
                    ' The marker image here is 64 by 64 with a vertical offset of 32, twice the
                    ' size used by the OpenLayers marker.
                    strBottom = strBottom.Replace("画像の高さ", "64")
                    strBottom = strBottom.Replace("画像の幅", "64")
                    strBottom = strBottom.Replace("X方向オフセット", "0")
                    strBottom = strBottom.Replace("Y方向オフセット", "32")
                End If

                ' strTop is never filled, so each waypoint block is the common part, a blank line,
                ' and then the label and marker fragments.
                m_text = vbNewLine & m_text & vbNewLine & strTop & vbNewLine & strMiddle & vbNewLine & strBottom
                strReadText = strReadText & m_text
            Next

        End If


        'スタート/エンドポイント
        If cGPXData.m_GPXInfo.FlagStartPointShow = True Then

            Dim GPXSearchPointInfoAL As ArrayList
            For ii As Integer = 0 To mDrawPicture.GetUbound(cGPXData.m_GPXSearchPointInfoArray)
                GPXSearchPointInfoAL = CType(cGPXData.m_GPXSearchPointInfoArray(ii), ArrayList)
                ' As in the OpenLayers version, the first point of each non-empty track becomes a
                ' start point numbered from 1, but no colour or radius is filled in here.
                If mDrawPicture.GetUboundArrayList(GPXSearchPointInfoAL) < 0 Then Continue For
                m_text = My.Resources.GPXStartPoint
                Dim GPXSearchInfo As cGPXData.GPXSearchInfo
                GPXSearchInfo = CType(GPXSearchPointInfoAL(0), cGPXData.GPXSearchInfo)
                ' The visibility token is set to true before the number and coordinate tokens are
                ' filled.
                m_text = m_text.Replace("表示非表示", "true")
                m_text = m_text.Replace("番号", (ii + 1).ToString)
                m_text = m_text.Replace("スタートポイント経度", GPXSearchInfo.IKptD.X.ToString(CultureInfo.InvariantCulture))
                m_text = m_text.Replace("スタートポイント緯度", GPXSearchInfo.IKptD.Y.ToString(CultureInfo.InvariantCulture))
                strReadText = strReadText & vbNewLine & m_text
            Next
        End If

        ' The caller gets only the fragments; no common ending is added here.
        Return strReadText

    End Function


    ''' <summary>
    ''' Builds the Google Maps overlay for the GPS line. It refreshes polygonzo.js, then writes one
    ''' overlay block numbered 100 whose coordinates come from GPSIdo and GPSKeido, in the order
    ''' given by the entries of Q.
    ''' </summary>
    Private Function GetGPSLineText() As String

        Dim strReadText As String = String.Empty

        'GPSデータ追加
        Dim m_text As String
        Dim DataPointPenColor As String
        Dim TrackPointPenWeight As Integer

        Dim csx As Single
        ' Widths are scaled by the main form's horizontal DPI divided by 72; at 96 DPI the factor
        ' is about 1.333.
        Using g As Graphics = My.Forms.frmMain.CreateGraphics()
            csx = g.DpiX
        End Using
        Dim CPixelTopX As Single = csx / 72
        TrackPointPenWeight = CInt(CPixelTopX)

        Dim ido As Double
        Dim keido As Double
        Dim p As Integer

        'GPS経度緯度無ければ終わり
        If mDrawPicture.GetUbound(mDrawPicture.GPSIdo) = 1 Then Return strReadText

        ' This point is reached only when the GPSIdo upper bound is not 1; otherwise an empty
        ' string was returned before any file work.
        Dim ApplicationDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If ApplicationDataPath.Substring(ApplicationDataPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            ApplicationDataPath = ApplicationDataPath & mDrawPicture.strPathSeparatorChar
        End If
        ApplicationDataPath = ApplicationDataPath & "Sky-eye" & mDrawPicture.strPathSeparatorChar & "Google_Map" & mDrawPicture.strPathSeparatorChar
        If My.Computer.FileSystem.DirectoryExists(ApplicationDataPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(ApplicationDataPath)
            Catch ex As Exception

            End Try
        End If
        Dim APIKeyPath As String
        ' polygonzo.js is deleted and rewritten here the same way as in GetGPXText.
        APIKeyPath = ApplicationDataPath & "polygonzo.js"
        If My.Computer.FileSystem.FileExists(APIKeyPath) = True Then
            Try
                My.Computer.FileSystem.DeleteFile(APIKeyPath)
            Catch ex As Exception

            End Try
        End If
        If My.Computer.FileSystem.FileExists(APIKeyPath) = False Then
            Dim enc As Encoding = New UTF8Encoding(False)
            m_text = My.Resources.polygonzo
            File.WriteAllText(APIKeyPath, m_text, enc)
        End If

        DataPointPenColor = cGPXData.GetHexColor(cGPXData.retColor(cPublicVar.m_GPSLineColorIndex))

        m_text = My.Resources.GPSOverlayPreText
        ' The closing block below uses the same number 100, so the two blocks pair up.
        m_text = m_text.Replace("番号", "100")
        m_text = m_text & vbNewLine

        strReadText = m_text

        ' Each entry of Q is turned into an index p with CInt. A point is written only when both
        ' arrays reach p and neither value at p is -1.
        For ii As Integer = 0 To mDrawPicture.GetUbound(Q)
            p = CInt(Q(ii))
            If mDrawPicture.GetUbound(mDrawPicture.GPSIdo) >= p And mDrawPicture.GetUbound(mDrawPicture.GPSKeido) >= p Then
                If mDrawPicture.GPSIdo(p) <> -1 And mDrawPicture.GPSKeido(p) <> -1 Then
                    m_text = My.Resources.GPSOverlayKEIDOIDO
                    ido = mDrawPicture.GPSIdo(p)
                    keido = mDrawPicture.GPSKeido(p)
                    ' keido fills the token that IKptD.X fills for GPX points, and ido the one
                    ' that IKptD.Y fills.
                    m_text = m_text.Replace("経路経度", keido.ToString(CultureInfo.InvariantCulture))
                    m_text = m_text.Replace("経路緯度", ido.ToString(CultureInfo.InvariantCulture))
                    ' A comma is added after each written pair whose ii is below Q's upper bound.
                    If ii < mDrawPicture.GetUbound(Q) Then m_text = m_text & ","
                    m_text = m_text & vbNewLine
                    strReadText = strReadText & m_text
                End If
            End If
        Next

        m_text = My.Resources.GPSOverlayEnd
        m_text = m_text.Replace("番号", "100")
        m_text = m_text.Replace("線色", DataPointPenColor)
        Dim LinePenWeight As Integer
        ' The width is CInt of the weight times the DPI factor; a weight of 3 at 96 DPI gives 4.0,
        ' and so 4.
        LinePenWeight = CInt(cGPXData.retLineWeight(cPublicVar.m_GPSLineWeightIndex) * CPixelTopX)
        m_text = m_text.Replace("線幅", LinePenWeight.ToString)
        m_text = m_text.Replace("順序", cPublicVar.m_FlagGPSLineBringToFront.ToString.ToLower)
        ' Track-point circles are turned off for the GPS line, though radius 10 and the line
        ' colour still fill their tokens.
        m_text = m_text.Replace("フラグトラックポイント", "false")
        m_text = m_text.Replace("トラックポイントの半径", "10")
        m_text = m_text.Replace("トラックポイントの色", DataPointPenColor)
        m_text = m_text & vbNewLine
        strReadText = strReadText & m_text

        Return strReadText

    End Function

    ''' <summary>
    ''' Builds the OpenLayers version of the GPS line: a pre-track block, one track-point block per
    ''' usable index taken from Q, a closing block and the common ending, all under track number 0.
    ''' </summary>
    Private Function GetGPSLineTextOpenLayers() As String

        Dim strReadText As String = String.Empty

        'GPS経度緯度無ければ終わり
        If mDrawPicture.GetUbound(mDrawPicture.GPSIdo) = 1 Then Return strReadText

        'GPSデータ追加
        Dim m_text As String
        Dim DataPointPenColor As String
        Dim ido As Double
        Dim keido As Double
        Dim p As Integer

        ' Colour and weight come from the GPS settings in cPublicVar, not from the GPX settings.
        DataPointPenColor = cGPXData.GetHexColor(cGPXData.retColor(cPublicVar.m_GPSLineColorIndex))

        m_text = My.Resources.GPXPreTrackOpenLayers
        m_text = m_text.Replace("線色", DataPointPenColor)
        Dim LinePenWidth As Single
        ' The width is scaled with CPointToPixelX and written with Single.ToString, so fractional
        ' widths are kept, unlike the integer width in GetGPSLineText.
        LinePenWidth = cGPXData.retLineWeight(cPublicVar.m_GPSLineWeightIndex) * CPointToPixelX
        m_text = m_text.Replace("線幅", LinePenWidth.ToString)
        strReadText = strReadText & vbNewLine & m_text

        Dim m_drawcount As Integer
        m_drawcount = 0

        ' The same index filter as in GetGPSLineText applies: CInt of each Q entry must lie within
        ' both arrays, and neither value there may be -1.
        For ii As Integer = 0 To mDrawPicture.GetUbound(Q)
            p = CInt(Q(ii))
            If mDrawPicture.GetUbound(mDrawPicture.GPSIdo) >= p And mDrawPicture.GetUbound(mDrawPicture.GPSKeido) >= p Then
                If mDrawPicture.GPSIdo(p) <> -1 And mDrawPicture.GPSKeido(p) <> -1 Then
                    m_text = My.Resources.GPXTrackOpenLayers
                    ido = mDrawPicture.GPSIdo(p)
                    keido = mDrawPicture.GPSKeido(p)
                    ' "//" goes into the token that GetGPXTextOpenLayers removes. Only the two
                    ' coordinate tokens are filled; the other value tokens filled for GPX points
                    ' are left as the template has them.
                    m_text = m_text.Replace("GPXGPS切り替え", "//")
                    m_text = m_text.Replace("番号", "0")
                    m_text = m_text.Replace("経路経度", keido.ToString(CultureInfo.InvariantCulture))
                    m_text = m_text.Replace("経路緯度", ido.ToString(CultureInfo.InvariantCulture))
                    m_text = m_text & vbNewLine
                    strReadText = strReadText & vbNewLine & m_text
                End If
            End If
        Next

        ' The same closing template as GPX tracks is used, numbered 0 and with track-point circles
        ' off.
        m_text = My.Resources.GPXEndTrackOpenLayers
        m_text = m_text.Replace("番号", "0")
        m_text = m_text.Replace("GPX照査しない", "false")
        m_text = m_text.Replace("フラグトラックポイント", "false")
        m_text = m_text.Replace("トラックポイントの半径", "10")
        m_text = m_text.Replace("トラックポイントの色", DataPointPenColor)
        strReadText = strReadText & vbNewLine & m_text


        'ヘッダー部追記
        m_text = My.Resources.GPSGPXCommonEndOpenLayers
        ' The common ending closes the script text, as in GetGPXTextOpenLayers.
        strReadText = strReadText & vbNewLine & m_text

        Return strReadText

    End Function

    Private Shared Function ToScriptStringContent(ByVal value As String) As String
        Dim quoted As String = Json.JsonConvert.ToString(If(value, String.Empty), """"c, Json.StringEscapeHandling.EscapeHtml)
        Return quoted.Substring(1, quoted.Length - 2)
    End Function

    ''' <summary>
    ''' Fills the map-script address token with the Google Maps JavaScript API address, loading the
    ''' geometry library and naming initMap as the callback.
    ''' </summary>
    Private Function MakeGoogleAPIKey(ByVal strText As String) As String
        ' When no key is stored, the key parameter holds the literal text
        ' YOUR_GOOGLE_MAPS_API_KEY; otherwise it holds the stored key.
        If cPublicVar.m_GoogleAPIKey = String.Empty Then
            strText = strText.Replace("グーグルマップアドレス", "https://maps.googleapis.com/maps/api/js?" & "&libraries=geometry" & "&sensor=false" & "&key=" & "YOUR_GOOGLE_MAPS_API_KEY" & "&" & "callback=initMap")
        Else
            strText = strText.Replace("グーグルマップアドレス", "https://maps.googleapis.com/maps/api/js?" & "&libraries=geometry" & "&sensor=false" & "&key=" & cPublicVar.m_GoogleAPIKey & "&" & "callback=initMap")
        End If
        Return strText
    End Function


End Class
