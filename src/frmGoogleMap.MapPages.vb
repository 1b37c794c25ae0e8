Option Strict On
Option Explicit On

Imports System.IO
Imports System.Globalization

Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

#Region " 地図HTMLファイルを作成する  "

    ''' <summary>
    ''' 地図HTMLファイルを作成します。
    ''' </summary>
    ''' <param name="centerIDO">中心緯度</param>
    ''' <param name="centerKEIDO">中心経度</param>
    ''' <remarks></remarks>
    Private Sub MakeMapHtmlFile(ByVal centerIDO As Single, ByVal centerKEIDO As Single, ByVal Scale As Integer)

        ' Per-picture loop variable: each value taken from Q is an index into the GPSIdo, GPSKeido
        ' and GPSDirection arrays, and it also picks the cached thumbnail file names.
        Dim n As Integer
        Dim directoryName As String
        Dim strMapText As String = vbNullString
        Dim strResultText As String = vbNullString
        ' The validated map type name is substituted into the header's map type placeholder below.
        Dim strMapType As String = cPublicVar.IsMapTypeValid(cPublicVar.m_MapType)

        ' markerNumber counts only the markers actually written, so pictures skipped for lacking
        ' coordinates leave no gaps in the numbering.
        Dim markerNumber As Integer = 0
        ' numbering goes up once per written marker; after the loop it is one past the last order
        ' number used.
        Dim numbering As Integer = 1
        Dim width2 As Integer
        Dim height2 As Integer

        Dim gpsLineLeftMargin As Integer
        Dim gpsLineWeight As Integer

        ' Passing False to UTF8Encoding writes the page as UTF-8 without a byte-order mark.
        Dim encoding As System.Text.Encoding = New System.Text.UTF8Encoding(False)

        ' The page is built under the user's application data folder in Sky-eye\Google_Map\, and
        ' thumbnails are expected in its images subfolder.
        directoryName = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        ' A separator is added only when the folder path does not already end with one, so the
        ' joined path never gets a doubled separator.
        If directoryName.Substring(directoryName.Length - 1, 1) <> strPathSeparatorChar Then
            directoryName = directoryName & strPathSeparatorChar
        End If
        directoryName = directoryName & "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar

        ' Storing the path in the form-level mapFilePath field keeps it set to the page most
        ' recently written by either builder in this file.
        mapFilePath = directoryName & "map.html"

        '使用する地図をGoogle Mapにする。
        strResultText = String.Empty

        ' A map kind of zero selects the Google Maps header template; any other value selects the
        ' OpenLayers header.
        If cPublicVar.m_MapKind = 0 Then
            strMapText = My.Resources.Resources.mapPreText

        Else
            strMapText = My.Resources.Resources.mapPreTextOpenLayers

            ' The OpenLayers script reference becomes a relative path to a local OpenLayers-2.13.1
            ' copy when the flag is False, or a remote script address when it is True.
            If cPublicVar.m_FlagUseLanraRenOpenLayers = False Then
                strMapText = strMapText.Replace("参照するOpenLayers", "./OpenLayers-2.13.1/OpenLayers.js")
            Else
                strMapText = strMapText.Replace("参照するOpenLayers", "http://www.mapsite.example/software/mapget/jscssfiles8/OpenLayers.js")
            End If

        End If

        ' The GPX header step runs only when the track kind is GPX and GPX search mode is on. The
        ' GPX body appended later needs only search mode.
        If cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPX AndAlso cGPXData.m_FlagGPXSearchMode = True Then
            strMapText = GetGPXPreText(strMapText)
        End If

        ' MakeGoogleAPIKey receives the header and returns a new text, which replaces it before
        ' the remaining placeholders are filled.
        strMapText = MakeGoogleAPIKey(strMapText)

        ' The degree-unit flag is written as a JavaScript boolean. The end template has the same
        ' placeholder and is filled again further down, because the two texts are separate
        ' resources.
        If cPublicVar.m_DegUnit = cPublicVar.EnumDegUnit.MM_Deg_Min_Sec Then
            strMapText = strMapText.Replace("単位度分秒", "true")
        Else
            strMapText = strMapText.Replace("単位度分秒", "false")
        End If

        strMapText = strMapText.Replace("m_DensiMapKind", cPublicVar.GetDensiMapKind)
        strMapText = strMapText.Replace("m_Param", cPublicVar.GetDensiParam)
        strMapText = strMapText.Replace("m_Ext", cPublicVar.GetDensiExt)
        ' This page has no measuring tools, so the cursor placeholder is blanked and lines marked
        ' with the measurement flag become JavaScript line comments.
        strMapText = strMapText.Replace("マウスカーソル", String.Empty)
        strMapText = strMapText.Replace("Flag距離面積", "//")

        ' InvariantCulture keeps the decimal point a dot whatever the user's locale, so 35.5 never
        ' turns into "35,5" and breaks the script.
        strMapText = strMapText.Replace("IDO", centerIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("KEI", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("縮尺", Scale.ToString)

        strMapText = strMapText.Replace("地図タイプ", strMapType)
        ' Boolean.ToString yields "True" or "False"; lower-casing it gives a valid JavaScript
        ' literal.
        strMapText = strMapText.Replace("情報ウィンドウ表示非表示", CheckInfoWindowShow.Checked.ToString.ToLower)
        ' The page is built by appending sections in a fixed order: header, markers, GPS line, GPX
        ' track, centre cross, info-window handler and end text. Each section is separated by
        ' vbNewLine.
        strResultText = strMapText
        '/***** マーカーを配置 *****/

        If cPublicVar.m_FlagMarkerShow Then
            ' Q lists picture indices in display order. Each entry becomes at most one marker.
            For counter As Integer = 0 To GetUbound(Q)
                n = Q(counter)
                ' Pictures whose index lies beyond either coordinate array are skipped rather than
                ' read out of range.
                If GetUbound(GPSIdo) >= n And GetUbound(GPSKeido) >= n Then
                    ' A latitude or longitude of -1 marks a picture without a position, and no
                    ' marker is emitted for it.
                    If GPSIdo(n) <> -1 And GPSKeido(n) <> -1 Then
                        ' Each marker starts from a fresh copy of the template, because the
                        ' placeholders are consumed as they are replaced.
                        If cPublicVar.m_MapKind = 0 Then
                            strMapText = My.Resources.Resources.mapMarker
                        Else
                            strMapText = My.Resources.Resources.mapMarkerOpenLayers
                        End If

                        markerNumber = markerNumber + 1
                        strMapText = strMapText.Replace("番号", markerNumber.ToString)
                        strMapText = strMapText.Replace("サムネイルID", n.ToString)

                        strMapText = strMapText.Replace("順序1", numbering.ToString)
                        numbering = numbering + 1

                        ' Cached image names are zero-based while n is used one less. For n = 3
                        ' the small images are image2_roll.jpg and selectedimage2_roll.jpg.
                        strMapText = strMapText.Replace("サムネイル小ファイル名", "image" & (n - 1).ToString & "_roll.jpg")
                        strMapText = strMapText.Replace("サムネイル選択小ファイル名", "selectedimage" & (n - 1).ToString & "_roll.jpg")

                        ' GetPicSizeLong returns the size of the small thumbnail through width2
                        ' and height2.
                        GetPicSizeLong(directoryName & "images" & strPathSeparatorChar & "image" & (n - 1).ToString() & "_roll.jpg", width2, height2)

                        ' When a measured dimension comes back as zero, the configured small
                        ' thumbnail size is used for it instead.
                        If width2 = 0 Then width2 = cPublicVar.m_ThumbGoogleMapSmallSizeEx.Width
                        If height2 = 0 Then height2 = cPublicVar.m_ThumbGoogleMapSmallSizeEx.Height

                        strMapText = strMapText.Replace("bW", width2.ToString)
                        strMapText = strMapText.Replace("bH", height2.ToString)

                        ' The anchor offset is half the image size. CInt rounds halves to the even
                        ' number, so a width of 45 gives 22 and a width of 47 gives 24.
                        strMapText = strMapText.Replace("Xオフセット", CInt(width2 / 2.0).ToString)
                        strMapText = strMapText.Replace("Yオフセット", CInt(height2 / 2.0).ToString)

                        ' The raw coordinates go out in invariant form for the script, while IDO2
                        ' and KEI2 below carry the display text from cGPS.
                        strMapText = strMapText.Replace("IDO1", GPSIdo(n).ToString(CultureInfo.InvariantCulture))
                        strMapText = strMapText.Replace("KEI1", GPSKeido(n).ToString(CultureInfo.InvariantCulture))


                        ' A direction of -1 means none was recorded and is shown as "なし";
                        ' otherwise the degrees get a suffix, so 90 becomes "90度".
                        If GPSDirection(n) <> -1 Then
                            strMapText = strMapText.Replace("DIRECTION", (GPSDirection(n)).ToString & "度")
                        Else
                            strMapText = strMapText.Replace("DIRECTION", "なし")
                        End If


                        strMapText = strMapText.Replace("IDO2", cGPS.GetIDOFormat(GPSIdo(n)))
                        strMapText = strMapText.Replace("KEI2", cGPS.GetKEIDOFormat(GPSKeido(n)))
                        ' The file name shown is looked up through PicNumStorage(n), shifted by
                        ' one into strMyFile.
                        strMapText = strMapText.Replace("FileName", strMyFile(PicNumStorage(n) + 1))

                        strMapText = strMapText.Replace("サムネイル大ファイル名", "image" & (n - 1).ToString & "_thumb.jpg")

                        ' The index placeholder gets the marker's zero-based position among the
                        ' markers written so far.
                        strMapText = strMapText.Replace("インデックス", (markerNumber - 1).ToString)

                        ' width2 and height2 are reused here to hold the large thumbnail's size,
                        ' overwriting the small thumbnail's values.
                        GetPicSizeLong(directoryName & "images" & strPathSeparatorChar & "image" & (n - 1).ToString() & "_thumb.jpg", width2, height2)

                        Dim width3 As Integer
                        Dim height3 As Integer

                        ' The large thumbnail is fitted into a 300-pixel box while keeping its
                        ' aspect ratio. 640x480 gives 300x225, 480x640 gives 225x300, and a size
                        ' of 0x0 falls through to 300x300.
                        If width2 > height2 Then
                            width3 = 300
                            height3 = CInt((width3 * height2) / width2)
                        Else
                            height3 = 300
                            If height2 > 0 Then width3 = CInt((height3 * width2) / height2) Else width3 = height3
                        End If
                        strMapText = strMapText.Replace("ThumbLargeWidth", width3.ToString)
                        strMapText = strMapText.Replace("ThumbLargeHeight", height3.ToString)
                        strResultText = strResultText & vbNewLine & strMapText
                    End If
                End If
            Next counter
        End If

        '/***** 軌跡を配置 *****/
        If cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPSLIne Then
            ' The GPS line is drawn only when the track kind is GPS line and its show flag is set.
            ' The Google or OpenLayers variant is picked by map kind, as for the markers.
            If cPublicVar.m_FlagGPSLineShow = True Then
                If cPublicVar.m_MapKind = 0 Then
                    strMapText = GetGPSLineText()
                Else
                    strMapText = GetGPSLineTextOpenLayers()
                End If
                strResultText = strResultText & vbNewLine & strMapText
            End If
        End If

        ' With GPX search mode on, the GPX track section is appended whatever the track kind is.
        If cGPXData.m_FlagGPXSearchMode Then
            If cPublicVar.m_MapKind = 0 Then
                strMapText = GetGPXText()
            Else
                strMapText = GetGPXTextOpenLayers()
            End If
            strResultText = strResultText & vbNewLine & strMapText
        End If

        '/***** 中心の赤十字を表示 *****/
        If cPublicVar.m_FlagCenterCrossLineShow = True Then
            ' The margin set here is subtracted twice from the browser height when YSize is
            ' filled, making room for the coordinate display that the cross option turns on.
            gpsLineLeftMargin = 10
            ' The value passed is 100 above the running order counter, so it exceeds every order
            ' number already handed to a marker.
            strMapText = GetCrossLineText(centerIDO, centerKEIDO, directoryName, numbering + 100)
            strResultText = strResultText & vbNewLine & strMapText
        Else
            gpsLineLeftMargin = 0
        End If

        'マーカをクリックした時の情報ウィンドウ表示を可能にする
        strMapText = GetInfoWindowRightClick()
        ' The info-window handler section is appended on every path, after all markers and lines.
        strResultText = strResultText & vbNewLine & strMapText
        '地図を表示するための終了テキストを入れる
        If cPublicVar.m_MapKind = 0 Then
            strMapText = My.Resources.Resources.mapEndText
        Else
            strMapText = My.Resources.Resources.mapEndTextOpenLayers
            ' The line-above-markers setting applies only to the OpenLayers end template. The
            ' Google end text has no such placeholder filled here.
            If GetLineBringToFront() = True Then
                strMapText = strMapText.Replace("線がマーカーの上", "true")
            Else
                strMapText = strMapText.Replace("線がマーカーの上", "false")
            End If
        End If

        If cPublicVar.m_DegUnit = cPublicVar.EnumDegUnit.MM_Deg_Min_Sec Then
            strMapText = strMapText.Replace("単位度分秒", "true")
        Else
            strMapText = strMapText.Replace("単位度分秒", "false")
        End If

        ' This switch is "true" on this page and "false" on the spin-marker page, which is what
        ' tells the end script which marker style it is running with.
        strMapText = strMapText.Replace("画像スピンマーカー切り替え", "true")

        ' With the centre cross shown, the coordinate display block stays active. Without it, the
        ' block is wrapped in an HTML comment and the related script lines are prefixed with "//".
        If cPublicVar.m_FlagCenterCrossLineShow = True Then
            strMapText = strMapText.Replace("Flag距離面積なし", String.Empty)
            strMapText = strMapText.Replace("緯度経度表示コメントアウト開始", String.Empty)
            strMapText = strMapText.Replace("緯度経度表示コメントアウト終了", String.Empty)
        Else
            strMapText = strMapText.Replace("Flag距離面積なし", "//")
            strMapText = strMapText.Replace("緯度経度表示コメントアウト開始", "<!--")
            strMapText = strMapText.Replace("緯度経度表示コメントアウト終了", "-->")
        End If

        ' The longer "Flag距離面積…" tokens must be replaced before "Flag距離", since that token is
        ' their prefix. Reversing the order would leave fragments such as "//面積あり" in the script.
        strMapText = strMapText.Replace("Flag距離面積あり", "//")
        strMapText = strMapText.Replace("Flag距離", "//")
        strMapText = strMapText.Replace("Flag面積", "//")
        ' Both measurement panels are hidden with HTML comments, because this page offers neither
        ' distance nor area measuring.
        strMapText = strMapText.Replace("FlagKyoriコメントアウト開始", "<!--")
        strMapText = strMapText.Replace("FlagKyoriコメントアウト終了", "-->")
        strMapText = strMapText.Replace("FlagMensekiコメントアウト開始", "<!--")
        strMapText = strMapText.Replace("FlagMensekiコメントアウト終了", "-->")
        ' The maximum order number is numbering, one past the last value given to a marker.
        strMapText = strMapText.Replace("最大順序番号", numbering.ToString)

        ' The map is sized to the WebBrowser1 control. A 600-pixel-high control with the cross
        ' shown gets "580px".
        strMapText = strMapText.Replace("XSize", WebBrowser1.Width.ToString & "px")
        strMapText = strMapText.Replace("YSize", (WebBrowser1.Height - gpsLineLeftMargin * 2).ToString & "px")

        Dim ratioX As Single
        Dim ratioY As Single

        ' The line width is the chosen GPX line weight scaled by 1.2, the point-to-pixel factor
        ' and the screen DPI ratio. A weight of 3 with both factors at 1 gives CInt(3.6) = 4.
        cGPS.GetDPIRatio(ratioX, ratioY)
        gpsLineWeight = CInt(cGPXData.retLineWeight(cGPXData.m_GPXInfo.GPXLineWeightIndex) * 1.2F * CPointToPixelX * ratioX)

        strMapText = strMapText.Replace("線幅", gpsLineWeight.ToString)


        ' Hiding the centre cross comments out the cross drawing code in the end script with "//".
        If cPublicVar.m_FlagCenterCrossLineShow = False Then
            strMapText = strMapText.Replace("Flag赤十字", "//")
        Else
            strMapText = strMapText.Replace("Flag赤十字", String.Empty)
        End If
        ' The end template repeats the centre and zoom placeholders, so they are filled again with
        ' the same values used in the header.
        strMapText = strMapText.Replace("中心緯度", centerIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("中心経度", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("縮尺", Scale.ToString)

        strResultText = strResultText & vbNewLine & strMapText

        ' WriteAllText replaces any existing map.html. It throws if the Sky-eye\Google_Map folder
        ' does not exist, since nothing here creates it.
        File.WriteAllText(mapFilePath, strResultText, encoding)

    End Sub

    ''' <summary>
    ''' GPSLineをマーカーの下に表示するか上に表示するかを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLineBringToFront() As Boolean
        ' Lines stay below markers by default, including on every Google Maps page.
        Dim LineFront As Boolean = False

        ' The GPS line setting is taken only when that line is actually drawn on an OpenLayers
        ' map.
        If cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPSLIne AndAlso cPublicVar.m_FlagGPSLineShow = True AndAlso cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then
            LineFront = cPublicVar.m_FlagGPSLineBringToFront
        End If

        ' The GPX check comes second, so when both tracks qualify, the GPX setting overrides the
        ' GPS line setting.
        If cGPXData.m_FlagGPXSearchMode AndAlso cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then
            LineFront = cPublicVar.m_FlagGPXLineBringToFront
        End If
        Return LineFront

    End Function

    ''' <summary>
    ''' スピンマーカー表示になる地図HTMLファイルを作成します。
    ''' </summary>
    ''' <param name="centerIDO">中心緯度</param>
    ''' <param name="centerKEIDO">中心経度</param>
    ''' <remarks></remarks>
    Private Sub MakeSpinMarkerMapHtmlFile(ByVal centerIDO As Single, ByVal centerKEIDO As Single, ByVal Scale As Integer)

        Dim n As Integer
        Dim directoryName As String
        Dim strMapText As String = vbNullString
        Dim strResultText As String = vbNullString
        Dim strMapType As String = cPublicVar.IsMapTypeValid(cPublicVar.m_MapType)

        ' On this page each marker uses three order numbers, so numbering goes up by three per
        ' marker.
        Dim numbering As Integer = 1
        ' index counts emitted markers from 1. It feeds the marker number, the numeric label and
        ' the zero-based index placeholder.
        Dim index As Integer = 0

        Dim iconPath As String

        Dim width2 As Integer
        Dim height2 As Integer

        Dim gpsLineLeftMargin As Integer
        Dim gpsLineWeight As Integer

        Dim encoding As System.Text.Encoding = New System.Text.UTF8Encoding(False)

        directoryName = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If directoryName.Substring(directoryName.Length - 1, 1) <> strPathSeparatorChar Then
            directoryName = directoryName & strPathSeparatorChar
        End If

        directoryName = directoryName & "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar

        mapFilePath = directoryName & "map.html"

        '使用する地図をGoogle Mapにする。
        strResultText = String.Empty

        If cPublicVar.m_MapKind = 0 Then
            strMapText = My.Resources.Resources.mapPreText

        Else
            strMapText = My.Resources.Resources.mapPreTextOpenLayers

            If cPublicVar.m_FlagUseLanraRenOpenLayers = False Then
                strMapText = strMapText.Replace("参照するOpenLayers", "./OpenLayers-2.13.1/OpenLayers.js")
            Else
                strMapText = strMapText.Replace("参照するOpenLayers", "http://www.mapsite.example/software/mapget/jscssfiles8/OpenLayers.js")
            End If
        End If

        If cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPX AndAlso cGPXData.m_FlagGPXSearchMode = True Then
            strMapText = GetGPXPreText(strMapText)
        End If

        strMapText = MakeGoogleAPIKey(strMapText)

        If cPublicVar.m_DegUnit = cPublicVar.EnumDegUnit.MM_Deg_Min_Sec Then
            strMapText = strMapText.Replace("単位度分秒", "true")
        Else
            strMapText = strMapText.Replace("単位度分秒", "false")
        End If

        strMapText = strMapText.Replace("m_DensiMapKind", cPublicVar.GetDensiMapKind)
        strMapText = strMapText.Replace("m_Param", cPublicVar.GetDensiParam)
        strMapText = strMapText.Replace("m_Ext", cPublicVar.GetDensiExt)

        ' Outside measuring mode the cursor stays default and lines marked with the measurement
        ' flag are commented out. Distance mode and any other mode both switch to a crosshair and
        ' enable those lines.
        If emKeisokuMode = KeisokuMode.mm_None Then
            strMapText = strMapText.Replace("マウスカーソル", String.Empty)
            strMapText = strMapText.Replace("Flag距離面積", "//")
        ElseIf emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Then
            strMapText = strMapText.Replace("マウスカーソル", "crosshair")
            strMapText = strMapText.Replace("Flag距離面積", String.Empty)
        Else
            strMapText = strMapText.Replace("マウスカーソル", "crosshair")
            strMapText = strMapText.Replace("Flag距離面積", String.Empty)
        End If

        strMapText = strMapText.Replace("IDO", centerIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("KEI", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("縮尺", Scale.ToString)

        strMapText = strMapText.Replace("地図タイプ", strMapType)
        strMapText = strMapText.Replace("情報ウィンドウ表示非表示", CheckInfoWindowShow.Checked.ToString.ToLower)
        strResultText = strMapText

        ' The info-window offset is placed against the marker: X is minus the marker offset, so
        ' -11 for large markers and -7 for small ones, and Y is 0.
        Dim labelOffsetX As Integer
        Dim labelOffsetY As Integer = 0

        Dim markerOffsetY As Integer

        If cPublicVar.m_FlagMarkerLargeSize = True Then
            markerOffsetY = 11
        Else
            markerOffsetY = 7
        End If

        labelOffsetX = -markerOffsetY

        Dim labelString As String
        Dim markerIconW As Integer
        Dim markerIconH As Integer
        Dim labelOffsetXOL As Integer
        Dim markerOffsetL As Integer
        Dim markerOffsetXOL As Integer
        Dim markerOffsetYOL As Integer

        ' The Graphics object and Arial font exist only to measure file-name labels. Both are
        ' disposed right after the marker loop.
        Dim dy As Graphics = Me.CreateGraphics()

        Dim fn As Font = New Font("Arial", 14 / cPublicVar.CPointToPixelY)

        Dim sz As SizeF

        Dim width3 As Integer
        Dim height3 As Integer
        Dim indexImageSpin As Integer = -1

        ' Large markers are 49x45 with a Google label start of 14, and small ones are 33x30 with
        ' 10. File-name labels start at CInt(58.8) = 59 or CInt(49.5) = 50, which is replaced for
        ' each marker after measuring.
        If cPublicVar.m_FlagMarkerLargeSize Then
            markerIconW = 49
            markerIconH = 45
            markerOffsetL = 14
            If cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_FileName Then
                labelOffsetXOL = CInt(markerIconW * 1.2)
            Else
                labelOffsetXOL = markerOffsetY
            End If
        Else
            markerIconW = 33
            markerIconH = 30
            markerOffsetL = 10
            If cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_FileName Then
                labelOffsetXOL = CInt(markerIconW * 1.5)
            Else
                labelOffsetXOL = markerOffsetY + 1
            End If

        End If
        ' OpenLayers markers are offset by the small/large marker offset horizontally and by the
        ' full icon height vertically, 45 or 30.
        markerOffsetXOL = markerOffsetY
        markerOffsetYOL = markerIconH
        '/***** マーカーを配置 *****/

        If cPublicVar.m_FlagMarkerShow = True AndAlso
            cPublicVar.m_MarkerStringKind <> cPublicVar.EnumMarkerStringKind.MM_NoShow Then

            ' Markers are written only when marker display is on and the label kind is not
            ' MM_NoShow; otherwise the page carries no markers at all.
            For counter As Integer = 0 To GetUbound(Q)
                n = Q(counter)

                If GetUbound(GPSIdo) >= n And GetUbound(GPSKeido) >= n Then
                    If GPSIdo(n) <> -1 And GPSKeido(n) <> -1 Then
                        If cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_GooleMap Then
                            strMapText = My.Resources.Resources.mapSpinMarker
                        Else
                            strMapText = My.Resources.Resources.mapSpinMarkerOpenLayers
                        End If

                        If emKeisokuMode = KeisokuMode.mm_None Then
                            strMapText = strMapText.Replace("マウスカーソル", String.Empty)

                            strMapText = strMapText.Replace("Flag距離面積コメントアウト開始", "/*")
                            strMapText = strMapText.Replace("Flag距離面積コメントアウト終了", "*/")
                        ElseIf emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Then
                            strMapText = strMapText.Replace("マウスカーソル", "crosshair")
                            strMapText = strMapText.Replace("Flag距離面積コメントアウト開始", String.Empty)
                            strMapText = strMapText.Replace("Flag距離面積コメントアウト終了", String.Empty)
                        Else
                            strMapText = strMapText.Replace("マウスカーソル", "crosshair")
                            strMapText = strMapText.Replace("Flag距離面積コメントアウト開始", String.Empty)
                            strMapText = strMapText.Replace("Flag距離面積コメントアウト終了", String.Empty)
                        End If
                        index = index + 1
                        strMapText = strMapText.Replace("番号", index.ToString)

                        ' indexImageSpin starts at -1 and goes up only for markers whose direction
                        ' arrow is shown. With markers A (direction), B (none) and C (direction),
                        ' the values passed are 0, 0 and 1.
                        If cPublicVar.m_FlagDirection = True And GPSDirection(n) <> -1 Then
                            strMapText = strMapText.Replace("撮影方向のフラグ", "true")
                            indexImageSpin = indexImageSpin + 1
                        Else
                            strMapText = strMapText.Replace("撮影方向のフラグ", "false")
                        End If

                        ' Only the OpenLayers spin template carries the marker ID placeholder.
                        If cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then
                            strMapText = strMapText.Replace("マーカーID", n.ToString)
                        End If

                        labelString = String.Empty

                        ' The label is the marker's running number, the picture's file name with
                        ' or without extension, or a single space. Every case comments out the
                        ' OpenLayers file-name label lines.
                        Select Case cPublicVar.m_MarkerStringKind
                            Case cPublicVar.EnumMarkerStringKind.MM_Number
                                strMapText = strMapText.Replace("写真情報", index.ToString)

                                If cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then
                                    strMapText = strMapText.Replace("Flagラベルファイル名", "//")
                                End If

                            Case cPublicVar.EnumMarkerStringKind.MM_FileName
                                If cPublicVar.m_FlagShowExtention = True Then
                                    labelString = Path.GetFileName(cPublicVar.m_strPicData(n))
                                Else
                                    labelString = Path.GetFileNameWithoutExtension(cPublicVar.m_strPicData(n))
                                End If

                                If cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then
                                    strMapText = strMapText.Replace("Flagラベルファイル名", "//")
                                End If

                                strMapText = strMapText.Replace("写真情報", labelString)

                            Case cPublicVar.EnumMarkerStringKind.MM_NoString
                                strMapText = strMapText.Replace("写真情報", " ")
                                If cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then
                                    strMapText = strMapText.Replace("Flagラベルファイル名", "//")
                                End If

                        End Select

                        ' File-name labels are centred by measuring their rendered width. With a
                        ' 49-pixel icon and an 80.4-pixel text, the Google start is CInt(24.5 +
                        ' 40.2 - 2) = 63.
                        If cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_FileName Then

                            sz = dy.MeasureString(labelString, fn)

                            labelOffsetXOL = CInt(markerIconW / 2.0 + sz.Width / 2 - 2)

                            If cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then

                                ' The OpenLayers label sits two thirds of the icon height down, so
                                ' 30 for large icons and 20 for small ones. Its X offset is
                                ' CInt(40 + 24.5 - 7) = 58 in the same example.
                                Dim labelOffsetY2 As Integer = CInt(1.0 * markerIconH * 2 / 3.0)

                                Dim labelOffsetXOL2 As Integer

                                labelOffsetXOL2 = CInt(CInt(sz.Width / 2) + markerIconW / 2.0 - 7)

                                Dim labelColor As String

                                ' White text is used on the Aero map kind and black text on all
                                ' others; the selected label is always red.
                                If cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_Aero Then
                                    labelColor = "white"
                                Else
                                    labelColor = "black"
                                End If

                                SpinMarkerOpenLayersText(strMapText, markerIconW, markerIconH, markerOffsetXOL, markerOffsetYOL, labelOffsetXOL2, labelOffsetY2, labelColor, "red")
                            End If

                        ElseIf cPublicVar.m_MapKind <> cPublicVar.EnumMapKind.MM_GooleMap Then

                            ' Labels that are not file names get no horizontal shift on OpenLayers
                            ' and are always drawn in black.
                            Dim labelOffsetY2 As Integer = CInt(1.0 * markerIconH * 2 / 3.0)

                            SpinMarkerOpenLayersText(strMapText, markerIconW, markerIconH, markerOffsetXOL, markerOffsetYOL, 0, labelOffsetY2, "black", "red")

                        End If

                        ' The label start placeholders take the computed X start and the fixed
                        ' small/large start value as Y.
                        strMapText = strMapText.Replace("ラベル起点X", labelOffsetXOL.ToString)

                        strMapText = strMapText.Replace("ラベル起点Y", markerOffsetL.ToString)

                        strMapText = strMapText.Replace("IDO1", GPSIdo(n).ToString(CultureInfo.InvariantCulture))

                        strMapText = strMapText.Replace("KEI1", GPSKeido(n).ToString(CultureInfo.InvariantCulture))

                        If GPSDirection(n) <> -1 Then
                            strMapText = strMapText.Replace("DIRECTION", (GPSDirection(n)).ToString & "度")
                        Else
                            strMapText = strMapText.Replace("DIRECTION", "なし")
                        End If

                        strMapText = strMapText.Replace("IDO2", cGPS.GetIDOFormat(GPSIdo(n)))
                        strMapText = strMapText.Replace("KEI2", cGPS.GetKEIDOFormat(GPSKeido(n)))

                        ' The three order numbers fill 順序1, 順序2 and 順序3 in turn. The first marker
                        ' takes 1, 2 and 3, the second 4, 5 and 6, and numbering ends at 7 after
                        ' two markers.
                        strMapText = strMapText.Replace("順序1", numbering.ToString)
                        numbering = numbering + 1

                        strMapText = strMapText.Replace("順序2", numbering.ToString)
                        numbering = numbering + 1

                        ' Direction icons use the same zero-based file numbering as the
                        ' thumbnails, so n = 3 gives directionimage2.png.
                        strMapText = strMapText.Replace("方向アイコン名", "directionimage" & (n - 1).ToString & ".png")
                        strMapText = strMapText.Replace("選択方向ファイル名", "selecteddirectionimage" & (n - 1).ToString & ".png")

                        strMapText = strMapText.Replace("FileName", strMyFile(PicNumStorage(n) + 1))
                        strMapText = strMapText.Replace("サムネイル大ファイル名", "image" & (n - 1).ToString & "_thumb.jpg")

                        strMapText = strMapText.Replace("インデックス", (index - 1).ToString)

                        strMapText = strMapText.Replace("方向角配列Index", indexImageSpin.ToString)

                        GetPicSizeLong(directoryName & "images" & strPathSeparatorChar & "image" & (n - 1).ToString() & "_thumb.jpg", width2, height2)

                        ' The same 300-pixel fit as in MakeMapHtmlFile, here applied to the large
                        ' thumbnail only.
                        If width2 > height2 Then
                            width3 = 300
                            height3 = CInt((width3 * height2) / width2)
                        Else
                            height3 = 300
                            If height2 > 0 Then width3 = CInt((height3 * width2) / height2) Else width3 = height3
                        End If
                        strMapText = strMapText.Replace("ThumbLargeWidth", width3.ToString)
                        strMapText = strMapText.Replace("ThumbLargeHeight", height3.ToString)

                        strMapText = strMapText.Replace("吹き出しオフセットX", labelOffsetX.ToString)
                        strMapText = strMapText.Replace("吹き出しオフセットY", labelOffsetY.ToString)


                        strMapText = strMapText.Replace("順序3", numbering.ToString)
                        numbering = numbering + 1
                        strResultText = strResultText & vbNewLine & strMapText
                    End If
                End If
            Next counter
        End If

        fn.Dispose()
        dy.Dispose()

        '/***** 軌跡を配置 *****/
        If cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPSLIne Then
            If cPublicVar.m_FlagGPSLineShow Then
                If cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_GooleMap Then
                    strMapText = GetGPSLineText()
                Else
                    strMapText = GetGPSLineTextOpenLayers()
                End If
                strResultText = strResultText & vbNewLine & strMapText
            End If
        End If

        If cGPXData.m_FlagGPXSearchMode Then
            If cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_GooleMap Then
                strMapText = GetGPXText()
            Else
                strMapText = GetGPXTextOpenLayers()
            End If
            strResultText = strResultText & vbNewLine & strMapText
        End If

        '/***** 中心の赤十字を表示 *****/
        gpsLineLeftMargin = 10
        If emKeisokuMode = KeisokuMode.mm_None Then
            If cPublicVar.m_FlagCenterCrossLineShow Then
                strMapText = GetCrossLineText(centerIDO, centerKEIDO, directoryName, numbering + 100)
                strResultText = strResultText & vbNewLine & strMapText
            Else
                gpsLineLeftMargin = 0
            End If
        End If


        'マーカをクリックした時の情報ウィンドウ表示を可能にする
        strMapText = GetInfoWindowRightClick()
        strResultText = strResultText & vbNewLine & strMapText

        '地図を表示するための終了テキストを入れる
        If cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_GooleMap Then
            strMapText = My.Resources.Resources.mapEndText
        Else
            strMapText = My.Resources.Resources.mapEndTextOpenLayers()
            ' As on the other page, only the OpenLayers end template receives the
            ' line-above-markers flag.
            If GetLineBringToFront() = True Then
                strMapText = strMapText.Replace("線がマーカーの上", "true")
            Else
                strMapText = strMapText.Replace("線がマーカーの上", "false")
            End If
        End If

        strMapText = strMapText.Replace("画像スピンマーカー切り替え", "false")

        If cPublicVar.m_DegUnit = cPublicVar.EnumDegUnit.MM_Deg_Min_Sec Then
            strMapText = strMapText.Replace("単位度分秒", "true")
        Else
            strMapText = strMapText.Replace("単位度分秒", "false")
        End If


        ' Outside measuring mode the flags are set as in MakeMapHtmlFile. Both measuring branches
        ' enable the coordinate display and differ only in which panel and script lines are
        ' active.
        If emKeisokuMode = KeisokuMode.mm_None Then
            If cPublicVar.m_FlagCenterCrossLineShow = True Then
                strMapText = strMapText.Replace("Flag距離面積なし", String.Empty)
                strMapText = strMapText.Replace("緯度経度表示コメントアウト開始", String.Empty)
                strMapText = strMapText.Replace("緯度経度表示コメントアウト終了", String.Empty)

            Else
                strMapText = strMapText.Replace("Flag距離面積なし", "//")
                strMapText = strMapText.Replace("緯度経度表示コメントアウト開始", "<!--")
                strMapText = strMapText.Replace("緯度経度表示コメントアウト終了", "-->")

            End If

            strMapText = strMapText.Replace("Flag距離面積あり", "//")
            strMapText = strMapText.Replace("Flag距離", "//")
            strMapText = strMapText.Replace("Flag面積", "//")
            strMapText = strMapText.Replace("FlagKyoriコメントアウト開始", "<!--")
            strMapText = strMapText.Replace("FlagKyoriコメントアウト終了", "-->")
            strMapText = strMapText.Replace("FlagMensekiコメントアウト開始", "<!--")
            strMapText = strMapText.Replace("FlagMensekiコメントアウト終了", "-->")

        ElseIf emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Then
            ' directoryName is reused for the application folder from here on. This is after its
            ' last use as the map folder, since mapFilePath and the cross section already hold
            ' that path.
            directoryName = My.Application.Info.DirectoryPath
            If directoryName.Substring(directoryName.Length - 1, 1) <> strPathSeparatorChar Then
                directoryName = directoryName & strPathSeparatorChar
            End If
            iconPath = directoryName & "点.ico"

            ' The point icon path is converted to forward slashes for the page. If 点.ico is
            ' missing, its placeholder is left untouched.
            If My.Computer.FileSystem.FileExists(iconPath) Then
                iconPath = iconPath.Replace(strPathSeparatorChar, "/")
                strMapText = strMapText.Replace("アイコンパス", iconPath)
            End If

            ' As on the other page, the "あり" and "なし" tokens are replaced before the shorter
            ' "Flag距離" prefix. Distance mode enables the distance panel and comments out the area
            ' one.
            strMapText = strMapText.Replace("Flag距離面積あり", String.Empty)
            strMapText = strMapText.Replace("Flag距離面積なし", "//")
            strMapText = strMapText.Replace("緯度経度表示コメントアウト開始", String.Empty)
            strMapText = strMapText.Replace("緯度経度表示コメントアウト終了", String.Empty)

            strMapText = strMapText.Replace("Flag距離", String.Empty)
            strMapText = strMapText.Replace("Flag面積", "//")
            strMapText = strMapText.Replace("FlagKyoriコメントアウト開始", String.Empty)
            strMapText = strMapText.Replace("FlagKyoriコメントアウト終了", String.Empty)
            strMapText = strMapText.Replace("FlagMensekiコメントアウト開始", "<!--")
            strMapText = strMapText.Replace("FlagMensekiコメントアウト終了", "-->")
        Else

            directoryName = My.Application.Info.DirectoryPath
            If directoryName.Substring(directoryName.Length - 1, 1) <> strPathSeparatorChar Then
                directoryName = directoryName & strPathSeparatorChar
            End If
            iconPath = directoryName & "点.ico"

            If My.Computer.FileSystem.FileExists(iconPath) Then
                iconPath = iconPath.Replace(strPathSeparatorChar, "/")
                strMapText = strMapText.Replace("アイコンパス", iconPath)
            End If

            ' Any other measuring mode reverses that: the area script lines and panel are active,
            ' and the distance ones are commented out.
            strMapText = strMapText.Replace("Flag距離面積あり", String.Empty)
            strMapText = strMapText.Replace("Flag距離面積なし", "//")
            strMapText = strMapText.Replace("Flag距離", "//")
            strMapText = strMapText.Replace("Flag面積", String.Empty)
            strMapText = strMapText.Replace("緯度経度表示コメントアウト開始", String.Empty)
            strMapText = strMapText.Replace("緯度経度表示コメントアウト終了", String.Empty)

            strMapText = strMapText.Replace("FlagKyoriコメントアウト開始", "<!--")
            strMapText = strMapText.Replace("FlagKyoriコメントアウト終了", "-->")
            strMapText = strMapText.Replace("FlagMensekiコメントアウト開始", String.Empty)
            strMapText = strMapText.Replace("FlagMensekiコメントアウト終了", String.Empty)


        End If

        ' The end template takes the same marker size and offset values that were substituted into
        ' each marker.
        strMapText = strMapText.Replace("マーカーアイコンサイズ幅", markerIconW.ToString)
        strMapText = strMapText.Replace("マーカーアイコンサイズ高さ", markerIconH.ToString)

        strMapText = strMapText.Replace("マーカーオフセットX", markerOffsetXOL.ToString)
        strMapText = strMapText.Replace("マーカーオフセットY", markerOffsetYOL.ToString)

        strMapText = strMapText.Replace("最大順序番号", numbering.ToString)

        strMapText = strMapText.Replace("方向アイコンサイズ", cPublicVar.m_DirectionSize.ToString)
        strMapText = strMapText.Replace("方向オフセット", cPublicVar.m_DirectionOffset.ToString)

        strMapText = strMapText.Replace("XSize", WebBrowser1.Width.ToString & "px")
        strMapText = strMapText.Replace("YSize", (WebBrowser1.Height - gpsLineLeftMargin * 2).ToString & "px")

        ' On Google Maps, label kind 0 gets bold black text with red selection. Other kinds get
        ' normal weight, with black/red on ROADMAP or TERRAIN and white/yellow on any other map
        ' type. OpenLayers always gets bold black and red.
        If cPublicVar.m_MapKind = 0 Then
            If cPublicVar.m_MarkerStringKind = 0 Then
                strMapText = strMapText.Replace("文字太さ", "bold")
                strMapText = strMapText.Replace("文字色1", "black")
                strMapText = strMapText.Replace("選択文字色2", "red")
            Else

                strMapText = strMapText.Replace("文字太さ", "normal")

                If strMapType = "ROADMAP" Or strMapType = "TERRAIN" Then
                    strMapText = strMapText.Replace("文字色1", "black")
                    strMapText = strMapText.Replace("選択文字色2", "red")
                Else
                    strMapText = strMapText.Replace("文字色1", "white")
                    strMapText = strMapText.Replace("選択文字色2", "yellow")
                End If

            End If
        Else
            strMapText = strMapText.Replace("文字太さ", "bold")
            strMapText = strMapText.Replace("文字色1", "black")
            strMapText = strMapText.Replace("選択文字色2", "red")
        End If

        Dim ratioX As Single
        Dim ratioY As Single

        cGPS.GetDPIRatio(ratioX, ratioY)
        ' The line width uses the same scaling as MakeMapHtmlFile.
        gpsLineWeight = CInt(cGPXData.retLineWeight(cGPXData.m_GPXInfo.GPXLineWeightIndex) * 1.2F * CPointToPixelX * ratioX)

        strMapText = strMapText.Replace("線幅", gpsLineWeight.ToString)


        If cPublicVar.m_FlagCenterCrossLineShow = False Then
            strMapText = strMapText.Replace("Flag赤十字", "//")
        Else
            strMapText = strMapText.Replace("Flag赤十字", String.Empty)
        End If

        strMapText = strMapText.Replace("中心緯度", centerIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("中心経度", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        strMapText = strMapText.Replace("縮尺", Scale.ToString)

        strResultText = strResultText & vbNewLine & strMapText

        ' As before, the file is overwritten as UTF-8 without a byte-order mark, and the target
        ' folder must already exist.
        File.WriteAllText(mapFilePath, strResultText, encoding)

    End Sub

    ''' <summary>
    ''' Fills the OpenLayers-only placeholders of one spin-marker text in place through the ByRef
    ''' argument: icon size and offset, direction icon settings, label colours, weight and offset.
    ''' </summary>
    Private Sub SpinMarkerOpenLayersText(ByRef strText As String,
                                         ByVal markerIconSizeX As Integer,
                                         ByVal markerIconSizeY As Integer,
                                         ByVal markerOffsetX As Integer,
                                         ByVal markerOffsetY As Integer,
                                         ByVal labelOffsetX As Integer,
                                         ByVal labelOffsetY As Integer,
                                         ByVal LabelColor As String,
                                         ByVal SelectedLabelColor As String)

        strText = strText.Replace("マーカーアイコンサイズ幅", markerIconSizeX.ToString)
        strText = strText.Replace("マーカーアイコンサイズ高さ", markerIconSizeY.ToString)

        strText = strText.Replace("マーカーオフセットX", markerOffsetX.ToString)
        strText = strText.Replace("マーカーオフセットY", markerOffsetY.ToString)

        strText = strText.Replace("方向アイコンサイズ", cPublicVar.m_DirectionSize.ToString)
        strText = strText.Replace("方向オフセット", cPublicVar.m_DirectionOffset.ToString)

        ' "選択文字色" must be replaced before "文字色", because the shorter token sits inside it.
        ' Reversing the order would leave "選択" followed by the normal colour.
        strText = strText.Replace("選択文字色", SelectedLabelColor)
        strText = strText.Replace("文字色", LabelColor)

        ' A label kind of 0 gets bold labels; every other kind is drawn at normal weight.
        If cPublicVar.m_MarkerStringKind = 0 Then
            strText = strText.Replace("文字太さ", "bold")
        Else
            strText = strText.Replace("文字太さ", "normal")
        End If

        strText = strText.Replace("ラベルオフセットX", labelOffsetX.ToString)
        strText = strText.Replace("ラベルオフセットY", labelOffsetY.ToString)

    End Sub

#End Region

End Class
