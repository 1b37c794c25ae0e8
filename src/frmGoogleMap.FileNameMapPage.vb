Option Explicit On

Imports Magick
Imports System.IO
Imports System.Globalization
Imports AxXlsxReport.AxXlsxReportView
Imports System.Text
Imports Microsoft.Web.WebView2.Core

Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

#Region "Google Map表示"

    ''' <summary>
    ''' Builds map.html for photo markers whose labels show file names on a transparent background.
    ''' Each placeholder token in the resource templates is filled in turn: the header, one marker
    ''' block per located photo, then optional track, GPX and cross-line blocks, the right-click
    ''' info window and the footer. The joined text is written as UTF-8. RefreshGoogle_Map calls
    ''' this method and then navigates WebView2 to mapFilePath, which this method sets.
    ''' </summary>
    Private Sub MakeSpinMarkerMapHtmlFileForFileNameAndBackColorWhite(ByVal centerIDO As Single, ByVal centerKEIDO As Single, ByVal Scale As Integer)

        Dim j As Integer

        Dim strPreText As String = Nothing
        Dim strMainData As String = Nothing
        Dim strMapFile As String = Nothing
        ' Computed once and used twice: for the header's map-type token, and on Google maps near
        ' the end to choose white or black label text.
        Dim strMapType As String = cPublicVar.IsMapTypeValid(cPublicVar.m_MapType)
        ' Counts the stacking order of drawn objects. Each marker block uses three values (順序1,
        ' 順序2, 順序3), so two markers take 1–6 and order ends at 7. That final value fills 最大順序番号 in
        ' the footer and is the base of the cross line's order + 100.
        Dim order As Integer = 1
        ' Counts only photos that actually get a marker block, so photos without coordinates leave
        ' no gaps in the shown numbers.
        Dim FlagNumberExist As Integer = 0

        Dim strSouList As String
        Dim ichi As Integer
        ' False means no byte-order mark is written at the start of map.html.
        Dim utf8Enc As New UTF8Encoding(False)
        Dim strPathIcon As String

        SetMarkerWithLabel()

        strSouList = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' The separator is appended only when missing. GetFolderPath must return a non-empty
        ' string here, because Substring(Length - 1, 1) throws on an empty one.
        If strSouList.Substring(strSouList.Length - 1, 1) <> strPathSeparatorChar Then
            strSouList = strSouList & strPathSeparatorChar
        End If
        strSouList = strSouList & "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar
        ' mapFilePath is a form field. RefreshGoogle_Map navigates to it after this method
        ' returns, so the file must already be written by then.
        mapFilePath = strSouList & "map.html"

        strMapFile = String.Empty
        ' Google maps use mapPreText; every other map kind uses the OpenLayers header. Its
        ' script-reference token becomes a local relative path when m_FlagUseLanraRenOpenLayers is
        ' False, and a remote script address otherwise.
        If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
            strPreText = My.Resources.mapPreText
        Else
            strPreText = My.Resources.mapPreTextOpenLayers
            If m_FlagUseLanraRenOpenLayers = False Then
                strPreText = strPreText.Replace("参照するOpenLayers", "./OpenLayers-2.13.1/OpenLayers.js")
            Else
                strPreText = strPreText.Replace("参照するOpenLayers", "http://www.mapfiles.example/software/mapget/jscssfiles8/OpenLayers.js")
            End If
        End If

        'Google地図で、GPXファイルデータを検索する場合のpreテキスト作って返す
        If m_TrackKind = cPublicVar.EnumTrackKind.MM_GPX Then
            ' The header is adjusted by GetGPXPreText only when the track kind is GPX and GPX
            ' search mode is on at the same time.
            If cGPXData.m_FlagGPXSearchMode Then
                strPreText = GetGPXPreText(strPreText)
            End If
        End If

        strPreText = MakeGoogleAPIKey(strPreText)

        ' The degree-minute-second setting is written as the JavaScript literal true or false. The
        ' footer fills the same token again, so both parts of the page agree.
        If m_DegUnit = EnumDegUnit.MM_Do_Fun_Byo Then
            strPreText = strPreText.Replace("単位度分秒", "true")
        Else
            strPreText = strPreText.Replace("単位度分秒", "false")
        End If

        ' Only non-Google headers carry the tile-source tokens, which are filled from cPublicVar's
        ' GetDensiMapKind, GetDensiParam and GetDensiExt.
        If m_MapKind <> cPublicVar.EnumMapKind.MM_GoogleMap Then
            strPreText = strPreText.Replace("m_DensiMapKind", cPublicVar.GetDensiMapKind)
            strPreText = strPreText.Replace("m_Param", cPublicVar.GetDensiParam)
            strPreText = strPreText.Replace("m_Ext", cPublicVar.GetDensiExt)
        End If

        ' With no measuring, the cursor token is emptied and the distance/area lines are disabled
        ' by turning the token into "//". Distance and area modes both get a crosshair and keep
        ' those lines.
        If emKeisokuMode = KeisokuMode.mm_None Then
            strPreText = strPreText.Replace("マウスカーソル", String.Empty)
            strPreText = strPreText.Replace("Flag距離面積", "//")
        ElseIf emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Then
            strPreText = strPreText.Replace("マウスカーソル", "crosshair")
            strPreText = strPreText.Replace("Flag距離面積", String.Empty)
        Else
            strPreText = strPreText.Replace("マウスカーソル", "crosshair")
            strPreText = strPreText.Replace("Flag距離面積", String.Empty)
        End If

        ' The invariant culture keeps a period as decimal separator in the script whatever the
        ' system locale, e.g. 35.5 is written as "35.5", never "35,5".
        strPreText = strPreText.Replace("IDO", centerIDO.ToString(CultureInfo.InvariantCulture))
        strPreText = strPreText.Replace("KEI", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        strPreText = strPreText.Replace("縮尺", Scale.ToString)
        strPreText = strPreText.Replace("地図タイプ", strMapType)
        ' Boolean.ToString gives "True" or "False"; lowering the case turns it into the JavaScript
        ' literal true or false.
        strPreText = strPreText.Replace("情報ウィンドウ表示非表示", CheckInfoWindowShow.Checked.ToString.ToLower)
        strMapFile = strPreText

        Dim intiWidth As Integer, intiHeight As Integer
        Dim labelOffsetX As Integer, labelOffsetY As Integer
        Dim markerOffsetX As Integer, markerOffsetY As Integer
        Dim labelOffsetXJisa As Integer

        ' Icon size in pixels: 49×45 for large markers, 33×30 otherwise.
        If cPublicVar.m_FlagMarkerLargeSize = True Then
            intiWidth = 49
            intiHeight = 45
        Else
            intiWidth = 33
            intiHeight = 30
        End If

        labelOffsetX = 0

        If cPublicVar.m_FlagMarkerLargeSize = True Then
            markerOffsetX = 11
            labelOffsetY = 49
        Else
            markerOffsetX = 7
            labelOffsetY = 33
        End If
        ' Worked values for large markers: labelOffsetXJisa is -11 and labelCenterOffsetX is
        ' CInt(11 - 24.5) = CInt(-13.5) = -14, since CInt rounds halves to even. For small markers
        ' the values are -7 and CInt(-9.5) = -10. markerOffsetY equals the icon height.
        labelOffsetXJisa = 0 - markerOffsetX
        Dim labelCenterOffsetX As Integer = CInt(markerOffsetX - intiWidth * 0.5)
        markerOffsetY = intiHeight

        ' This Graphics object serves only to measure label text with MeasureString. It and the
        ' font are disposed after the loop, so they must not be used below that point.
        Dim g As System.Drawing.Graphics = CreateGraphics()

        ' 14 is divided by CPointToPixelX to get the size given to the measuring font.
        Dim fontHeight As Single = (14 / CPointToPixelX)
        Dim font As New System.Drawing.Font("MS UI Gothic", fontHeight, System.Drawing.FontStyle.Bold)

        Dim sizef As SizeF

        'マウスカーソルはどうするか？
        'はHTML側で指定

        Dim intRぞろ目方向角配列Index As Integer = -1
        Dim strLabel As String
        ' Marker blocks are emitted only when markers are shown and a label kind other than
        ' MM_NoShow is selected. Otherwise the page gets no photo markers, though later blocks are
        ' still appended.
        If m_FlagMarkerShow = True Then
            If m_MarkerStringKind <> cPublicVar.EnumMarkerStringKind.MM_NoShow Then
                Dim fW As Integer, fH As Integer
                ' Q holds photo indexes in display order (built by SetQ and possibly reordered by
                ' DoSort), so markers are numbered in that order.
                For j = 0 To GetUbound(Q)
                    ichi = Q(j)
                    ' An index beyond the end of either coordinate array, or with -1 as latitude
                    ' or longitude, is skipped. It takes no number and no order values.
                    If GetUbound(GPSIdo) >= ichi And GetUbound(GPSKeido) >= ichi Then
                        If GPSIdo(ichi) <> -1 And GPSKeido(ichi) <> -1 Then

                            ' The template is reloaded for each photo, because the previous
                            ' block's tokens have already been replaced in strMainData.
                            If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
                                strMainData = My.Resources.mapSpinMarkerEx
                            Else
                                strMainData = My.Resources.mapSpinMarkerOpenLayers
                            End If

                            If emKeisokuMode = KeisokuMode.mm_None Then
                                strMainData = strMainData.Replace("マウスカーソル", String.Empty)
                                strMainData = strMainData.Replace("Flag距離面積コメントアウト開始", "/*")
                                strMainData = strMainData.Replace("Flag距離面積コメントアウト終了", "*/")
                            ElseIf emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Then
                                strMainData = strMainData.Replace("マウスカーソル", "crosshair")
                                strMainData = strMainData.Replace("Flag距離面積コメントアウト開始", String.Empty)
                                strMainData = strMainData.Replace("Flag距離面積コメントアウト終了", String.Empty)
                            Else
                                strMainData = strMainData.Replace("マウスカーソル", "crosshair")
                                strMainData = strMainData.Replace("Flag距離面積コメントアウト開始", String.Empty)
                                strMainData = strMainData.Replace("Flag距離面積コメントアウト終了", String.Empty)
                            End If


                            ' Incremented before any token is filled, so 番号 is 1-based and インデックス
                            ' (FlagNumberExist - 1) is 0-based; the third marker gets 3 and 2.
                            FlagNumberExist += 1

                            ' The direction index grows only for markers that show a direction. It
                            ' starts at -1, so with directions on photos 1 and 3 but not 2, the
                            ' markers get 0, 0, 1: marker 2 repeats the previous value.
                            If m_FlagDirection = True And GPSDirection(ichi) <> -1 Then
                                strMainData = strMainData.Replace("撮影方向のフラグ", "true")
                                intRぞろ目方向角配列Index += 1
                            Else
                                strMainData = strMainData.Replace("撮影方向のフラグ", "false")
                            End If
                            If m_MapKind <> cPublicVar.EnumMapKind.MM_GoogleMap Then
                                ' OpenLayers blocks use the photo index ichi as marker id, not the
                                ' running number.
                                strMainData = strMainData.Replace("マーカーID", ichi.ToString)
                            End If

                            strMainData = strMainData.Replace("番号", FlagNumberExist.ToString)

                            strLabel = String.Empty

                            ' Label by kind: a number shows the running number and disables the
                            ' file-name line with "//"; a file name keeps that line and shows the
                            ' name with or without its extension per m_FlagShowExtention;
                            ' MM_NoString puts a single space. strLabel stays empty for
                            ' MM_NoString and any unlisted kind.
                            Select Case m_MarkerStringKind
                                Case cPublicVar.EnumMarkerStringKind.MM_Number
                                    strLabel = FlagNumberExist.ToString
                                    strMainData = strMainData.Replace("写真情報", strLabel)
                                    strMainData = strMainData.Replace("Flagラベルファイル名", "//")
                                Case cPublicVar.EnumMarkerStringKind.MM_FileName
                                    'ファイル名
                                    strMainData = strMainData.Replace("Flagラベルファイル名", String.Empty)
                                    '2012/07/20 Start
                                    If m_FlagShowExtention = True Then
                                        strLabel = Path.GetFileName(m_strPicData(ichi))
                                    Else
                                        strLabel = Path.GetFileNameWithoutExtension(m_strPicData(ichi))
                                    End If
                                    '2012/07/20 End
                                    strMainData = strMainData.Replace("写真情報", strLabel)
                                Case cPublicVar.EnumMarkerStringKind.MM_NoString
                                    strMainData = strMainData.Replace("Flagラベルファイル名", "//")
                                    strMainData = strMainData.Replace("写真情報", " ")
                            End Select
                            ' IDO1/KEI1 take the raw invariant decimals for the script, while
                            ' IDO2/KEI2 below take cGPS's display formatting.
                            strMainData = strMainData.Replace("IDO1", GPSIdo(ichi).ToString(CultureInfo.InvariantCulture))
                            strMainData = strMainData.Replace("KEI1", GPSKeido(ichi).ToString(CultureInfo.InvariantCulture))

                            ' A direction of -1 means none, so the text "なし" is used instead of a
                            ' degree value.
                            If GPSDirection(ichi) <> -1 Then
                                strMainData = strMainData.Replace("DIRECTION",
                                                                  GPSDirection(ichi).ToString & "度")
                            Else
                                strMainData = strMainData.Replace("DIRECTION", "なし")
                            End If

                            strMainData = strMainData.Replace("IDO2", cGPS.GetIDOFormat(GPSIdo(ichi)))
                            strMainData = strMainData.Replace("KEI2", cGPS.GetKEIDOFormat(GPSKeido(ichi)))
                            strMainData = strMainData.Replace("順序1", order.ToString)
                            order = order + 1

                            strMainData = strMainData.Replace("順序2", order.ToString)
                            order = order + 1

                            'もし方向が0ならば実現しないが、コードはいじらない。
                            strMainData = strMainData.Replace("方向アイコン名", "directionimage" & (ichi - 1).ToString & ".png")
                            ' Image file names use ichi - 1, so photo index 1 maps to
                            ' directionimage0.png, selecteddirectionimage0.png and
                            ' image0_thumb.jpg.
                            strMainData = strMainData.Replace("選択方向ファイル名", "selecteddirectionimage" & (ichi - 1).ToString & ".png")

                            ' The displayed name is looked up as strMyFile(PicNumStorage(ichi) +
                            ' 1), the same lookup SortArrayByPictureDate uses for its tie-break
                            ' names.
                            strMainData = strMainData.Replace("FileName", strMyFile(PicNumStorage(ichi) + 1))
                            strMainData = strMainData.Replace("サムネイル大ファイル名", "image" & (ichi - 1).ToString & "_thumb.jpg")
                            strMainData = strMainData.Replace("インデックス", (FlagNumberExist - 1).ToString)
                            strMainData = strMainData.Replace("方向角配列Index", intRぞろ目方向角配列Index.ToString)


                            ' The balloon X offset is the negated marker X offset (-11 or -7). The
                            ' Y token receives labelOffsetX, which is 0.
                            strMainData = strMainData.Replace("吹き出しオフセットX", labelOffsetXJisa.ToString)
                            strMainData = strMainData.Replace("吹き出しオフセットY", labelOffsetX.ToString)
                            strMainData = strMainData.Replace("順序3", order)

                            order = order + 1

                            ' Worked text offset for a 100-pixel-wide label on a small icon:
                            ' CInt(50) + 16.5 + 4 = 70.5, and CInt rounds that half to even,
                            ' giving 70.
                            If m_MapKind <> cPublicVar.EnumMapKind.MM_GoogleMap Then
                                'ファイル名が空白でも必ず実行する。
                                sizef = g.MeasureString(strLabel, font)
                                'Textoffsetは実質x座標。textはfirstpoint
                                Dim textOffset As Integer = CInt(CInt((sizef.Width / 2)) + (intiWidth / 2) + (sizef.Width * 0.04))
                                ' Two thirds of the icon height: 20 for small icons, 30 for large
                                ' ones.
                                Dim textOffsetY As Integer = CInt((1 * intiHeight * 2 / 3))
                                Dim ft As String
                                ' The label text is white only on the Aero map with a transparent
                                ' file-name background; it is black in every other case.
                                If m_MapKind = EnumMapKind.MM_Aero Then
                                    If m_FileNameBackColor = EnumFilenameBackColor.MM_Transparent Then
                                        ft = "white"
                                    Else
                                        ft = "black"
                                    End If
                                Else
                                    ft = "black"
                                End If

                                'SpinMarkerTextなので車輪は残っている。
                                SpinMarkerOpenLayersText(strMainData, intiWidth, intiHeight, markerOffsetX, markerOffsetY, textOffset, textOffsetY, ft, "red")

                                ' Only file-name labels get a background box. Its width is the
                                ' measured width plus 20% (100 becomes 120) and its height the
                                ' measured height plus 12. Its offsets are 12 and -27 for small
                                ' icons, 16 and -43 for large ones.
                                If m_MarkerStringKind = EnumMarkerStringKind.MM_FileName Then
                                    Dim offsetX As Integer, offsetY As Integer
                                    fW = CInt(sizef.Width)
                                    fW = CInt(fW + fW * 0.2) 'フォントを太くして幅広がるため

                                    fH = CInt(sizef.Height) + 12 '幅広がるため2012/09/03 10から12に変更

                                    offsetX = -labelCenterOffsetX + 2
                                    offsetY = -labelOffsetY + 6

                                    strMainData = strMainData.Replace("ファイル名背景オフセットX", offsetX)

                                    strMainData = strMainData.Replace("ファイル名背景オフセットY", offsetY)
                                    strMainData = strMainData.Replace("ファイル名背景幅", fW)
                                    strMainData = strMainData.Replace("ファイル名背景高", fH)
                                End If
                            End If

                            ' Each marker block is appended on its own CRLF-separated line after
                            ' the header.
                            strMapFile = strMapFile & vbCrLf & strMainData
                        End If
                    End If
                Next

            End If
        End If


        g.Dispose()
        font.Dispose()

        ' The GPS track line is added only for the GPS-line track kind with line display on, using
        ' the Google or OpenLayers variant to match the map.
        If m_TrackKind = cPublicVar.EnumTrackKind.MM_GPSLIne Then
            If m_FlagGPSLineShow = True Then
                If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
                    strMainData = GetGPSLineText()
                Else
                    strMainData = GetGPSLineTextOpenLayers()
                End If
                strMapFile = strMapFile & vbCrLf & strMainData
            End If
        End If

        ' The GPX overlay depends only on GPX search mode, not on the track kind.
        If cGPXData.m_FlagGPXSearchMode = True Then
            If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
                strMainData = GetGPXText()
            Else
                strMainData = GetGPXTextOpenLayers()
            End If
            strMapFile = strMapFile & vbCrLf & strMainData
        End If

        Dim diff As Integer
        ' diff is a margin subtracted twice from the page height. It is 10 unless measuring is off
        ' and the cross line is hidden, in which case it is 0.
        diff = 10
        If emKeisokuMode = KeisokuMode.mm_None Then 'None
            If m_FlagCenterCrossLineShow Then
                ' strSouList still holds the data folder at this point. The cross line gets order
                ' + 100, a value beyond every order already given to markers.
                strMainData = GetCrossLineText(centerIDO, centerKEIDO, strSouList, order + 100)
                strMapFile = strMapFile + vbCrLf + strMainData
            Else
                diff = 0
            End If
        End If

        ' The right-click info window block is appended in every case.
        strMainData = GetInfoWindowRightClick()
        strMapFile = strMapFile + vbCrLf + strMainData

        If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
            strMainData = My.Resources.mapEndTextEx
        Else
            ' For OpenLayers the footer's text colours are fixed: black for normal text, red for
            ' selected text. The line-above-markers flag comes from GetLineBringToFront.
            strMainData = My.Resources.mapEndTextOpenLayers
            If m_MapKind = EnumMapKind.MM_Aero Then
                strMainData = strMainData.Replace("文字色1", "black")
            Else
                strMainData = strMainData.Replace("文字色1", "black")
            End If
            strMainData = strMainData.Replace("選択文字色2", "red")
            If GetLineBringToFront() Then
                strMainData = strMainData.Replace("線がマーカーの上", "true")
            Else
                strMainData = strMainData.Replace("線がマーカーの上", "false")
            End If
        End If
        If m_DegUnit = EnumDegUnit.MM_Do_Fun_Byo Then
            strMainData = strMainData.Replace("単位度分秒", "true")
        Else
            strMainData = strMainData.Replace("単位度分秒", "false")
        End If


        If m_MapKind <> cPublicVar.EnumMapKind.MM_GoogleMap Then
            strMainData = strMainData.Replace("画像スピンマーカー切り替え", "false")
        End If

        ' The longer tokens "Flag距離面積あり" and "Flag距離面積なし" must be replaced before "Flag距離" and
        ' "Flag面積", which are their prefixes. In the reverse order "Flag距離面積あり" would become
        ' "//面積あり" and never match again. The same order is kept in the measuring branches.
        If emKeisokuMode = KeisokuMode.mm_None Then
            If m_FlagCenterCrossLineShow Then
                strMainData = strMainData.Replace("Flag距離面積なし", String.Empty)
                strMainData = strMainData.Replace("緯度経度表示コメントアウト開始", String.Empty)
                strMainData = strMainData.Replace("緯度経度表示コメントアウト終了", String.Empty)
            Else
                strMainData = strMainData.Replace("Flag距離面積なし", "//")
                strMainData = strMainData.Replace("緯度経度表示コメントアウト開始", "<!--")
                strMainData = strMainData.Replace("緯度経度表示コメントアウト終了", "-->")
            End If
            strMainData = strMainData.Replace("Flag距離面積あり", "//")
            strMainData = strMainData.Replace("Flag距離", "//")
            strMainData = strMainData.Replace("Flag面積", "//")
            strMainData = strMainData.Replace("FlagKyoriコメントアウト開始", "<!--")
            strMainData = strMainData.Replace("FlagKyoriコメントアウト終了", "-->")
            strMainData = strMainData.Replace("FlagMensekiコメントアウト開始", "<!--")
            strMainData = strMainData.Replace("FlagMensekiコメントアウト終了", "-->")

            ' Marker size and offset tokens are filled only when measuring is off.
            strMainData = strMainData.Replace("マーカーアイコンサイズ幅", intiWidth.ToString)
            strMainData = strMainData.Replace("マーカーアイコンサイズ高さ", intiHeight.ToString)

            strMainData = strMainData.Replace("マーカーオフセットX", markerOffsetX.ToString)
            strMainData = strMainData.Replace("マーカーオフセットY", markerOffsetY.ToString)
            If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
                strMainData = strMainData.Replace("ラベルオフセットX", labelCenterOffsetX.ToString)
                strMainData = strMainData.Replace("ラベルオフセットY", labelOffsetY.ToString)
            Else
                strMainData = strMainData.Replace("ラベルオフセットX", labelCenterOffsetX.ToString)
                strMainData = strMainData.Replace("ラベルオフセットY", labelOffsetY.ToString)
            End If

        ElseIf emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Then
            ' strSouList is reassigned to the program folder only after the cross-line step has
            ' used the data folder. If the point icon file is missing, its path token is left
            ' unreplaced.
            strSouList = My.Application.Info.DirectoryPath
            If strSouList.Substring(strSouList.Length - 1, 1) <> strPathSeparatorChar Then
                strSouList = strSouList & strPathSeparatorChar
            End If
            strPathIcon = strSouList & "点.ico"
            If My.Computer.FileSystem.FileExists(strPathIcon) Then
                ' Backslashes become forward slashes so the path can be used in the page.
                strPathIcon = strPathIcon.Replace(strPathSeparatorChar, "/")
                strMainData = strMainData.Replace("アイコンパス", strPathIcon)
            End If

            ' Distance mode: distance sections and the latitude/longitude display are kept; area
            ' lines are disabled with "//" and area markup with HTML comment marks.
            strMainData = strMainData.Replace("Flag距離面積あり", String.Empty)
            strMainData = strMainData.Replace("Flag距離面積なし", "//")

            strMainData = strMainData.Replace("緯度経度表示コメントアウト開始", String.Empty)
            strMainData = strMainData.Replace("緯度経度表示コメントアウト終了", String.Empty)

            strMainData = strMainData.Replace("Flag距離", String.Empty)
            strMainData = strMainData.Replace("Flag面積", "//")
            strMainData = strMainData.Replace("FlagKyoriコメントアウト開始", String.Empty)
            strMainData = strMainData.Replace("FlagKyoriコメントアウト終了", String.Empty)
            strMainData = strMainData.Replace("FlagMensekiコメントアウト開始", "<!--")
            strMainData = strMainData.Replace("FlagMensekiコメントアウト終了", "-->")

        Else
            ' Area mode mirrors distance mode, keeping the area sections and disabling the
            ' distance ones.
            strSouList = My.Application.Info.DirectoryPath
            If strSouList.Substring(strSouList.Length - 1, 1) <> strPathSeparatorChar Then
                strSouList = strSouList & strPathSeparatorChar
            End If
            strPathIcon = strSouList & "点.ico"
            If My.Computer.FileSystem.FileExists(strPathIcon) Then
                strPathIcon = strPathIcon.Replace(strPathSeparatorChar, "/")
                strMainData = strMainData.Replace("アイコンパス", strPathIcon)
            End If
            strMainData = strMainData.Replace("Flag距離面積あり", String.Empty)
            strMainData = strMainData.Replace("Flag距離面積なし", "//")
            strMainData = strMainData.Replace("Flag距離", "//")
            strMainData = strMainData.Replace("Flag面積", String.Empty)

            strMainData = strMainData.Replace("緯度経度表示コメントアウト開始", String.Empty)
            strMainData = strMainData.Replace("緯度経度表示コメントアウト終了", String.Empty)

            strMainData = strMainData.Replace("FlagKyoriコメントアウト開始", "<!--")
            strMainData = strMainData.Replace("FlagKyoriコメントアウト終了", "-->")
            strMainData = strMainData.Replace("FlagMensekiコメントアウト開始", String.Empty)
            strMainData = strMainData.Replace("FlagMensekiコメントアウト終了", String.Empty)
        End If

        ' These tokens are filled in every mode, after the mode-specific ones.
        strMainData = strMainData.Replace("最大順序番号", order.ToString)
        strMainData = strMainData.Replace("方向アイコンサイズ", cPublicVar.m_DirectionSize.ToString)
        strMainData = strMainData.Replace("方向オフセット", cPublicVar.m_DirectionOffset.ToString)
        strMainData = strMainData.Replace("XSize", WebBrowser1.Width.ToString & "px")
        ' With a browser height of 600, the page height is "580px" when diff is 10 and "600px"
        ' when diff is 0.
        strMainData = strMainData.Replace("YSize", (WebBrowser1.Height - diff * 2).ToString & "px")

        ' Google labels: numbers are bold black. Other labels are normal weight, black on ROADMAP
        ' or TERRAIN and white on other map types.
        If m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap Then
            If cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_Number Then
                strMainData = strMainData.Replace("文字太さ", "bold")
                strMainData = strMainData.Replace("文字色", "black")
            Else
                strMainData = strMainData.Replace("文字太さ", "normal")
                If strMapType = "ROADMAP" Or strMapType = "TERRAIN" Then
                    strMainData = strMainData.Replace("文字色", "black")
                Else
                    strMainData = strMainData.Replace("文字色", "white")
                End If
            End If
        End If

        Dim dlineW As Single, dpiRatioH As Single
        ' GetDPIRatio fills both variables by reference; only the first is used below.
        cGPS.GetDPIRatio(dlineW, dpiRatioH)

        ' Worked value: a base weight of 3 with both scale factors at 1 gives CInt(3 × 1.2) =
        ' CInt(3.6) = 4.
        Dim lineWeight As Integer = CInt((cGPXData.retLineWeight(cGPXData.m_GPXInfo.GPXLineWeightIndex) * 1.2F * CPointToPixelX * dlineW))
        strMainData = strMainData.Replace("線幅", lineWeight.ToString) 'かつ０だめ。
        If m_FlagCenterCrossLineShow = False Then
            strMainData = strMainData.Replace("Flag赤十字", "//")
        Else
            strMainData = strMainData.Replace("Flag赤十字", String.Empty)
        End If
        ' The center and scale are filled here as well as in the header, so the footer script
        ' starts from the same view.
        strMainData = strMainData.Replace("中心緯度", centerIDO.ToString(CultureInfo.InvariantCulture))
        strMainData = strMainData.Replace("中心経度", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        strMainData = strMainData.Replace("縮尺", Scale.ToString)
        strMapFile = strMapFile & vbCrLf & strMainData

        ' WriteAllText replaces any existing map.html with the new text.
        System.IO.File.WriteAllText(mapFilePath, strMapFile, utf8Enc)



    End Sub

    ''' <summary>
    ''' The menu item clicks the toolbar button, so both run the same Click handler.
    ''' </summary>
    Private Sub 計測終了ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 計測終了ToolStripMenuItem.Click
        計測終了ToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' On failure the method returns with emFlagWait still set; the Shown handler's wait loop then
    ''' runs out its passes and clears the flag itself. On success the flag is cleared and zoom
    ''' control is enabled.
    ''' </summary>
    Private Sub WebBrowser1_CoreWebView2InitializationCompleted(sender As Object, e As CoreWebView2InitializationCompletedEventArgs) Handles WebBrowser1.CoreWebView2InitializationCompleted
        If e.IsSuccess = False Then
            Exit Sub
        End If

        emFlagWait = False

        WebBrowser1.CoreWebView2.Settings.IsZoomControlEnabled = True

    End Sub

    ''' <summary>
    ''' On the first showing this handler loads GPS data for the selected photos, builds thumbnails,
    ''' orders Q, sets up the thumbnail scroll bar and loads the map. It closes the form when the
    ''' lookup is cancelled, no photo has coordinates outside GPX search, or thumbnail creation
    ''' fails.
    ''' </summary>
    Private Sub FrmGoogleMap_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim FlagVScrollVisible As Boolean, i As Integer
        Dim mapName As String

        If m_MapKind = EnumMapKind.MM_GoogleMap Then
            mapName = "Google Map"
        Else
            mapName = "地理院地図"
        End If

        Picpanel.Select()
        Me.Refresh()
        Me.Select()

        'Google_Map_Chip_Click sると発生するイベントを
        '完了するまでここで待機する。
        If emFlagWait Then
            ' The loop makes at most 11 passes of WaitTime(1000) plus DoEvents, leaving early once
            ' the WebView2 initialization handler clears emFlagWait. The flag is then forced to
            ' False, so a failed initialization does not block later code.
            For i = 0 To 10
                mGPSThumbNail.WaitTime(1000)
                Application.DoEvents()
                If emFlagWait = False Then
                    Exit For
                End If
            Next
            emFlagWait = False
        End If


        Try
            ' FlagFormShown makes this block run once, on the first showing.
            If FlagFormShown = False Then
                WebBrowser1.Refresh()

                Application.DoEvents()

                ' The coordinate arrays are reset before the GPS lookup. Whether GPSIdo has
                ' entries afterwards decides whether the marker checkbox is enabled.
                GPSIdo = Nothing
                GPSKeido = Nothing
                GPSDirection = Nothing

                ' Everything in this block runs only when at least one photo is selected.
                If SelectedTotalNum > 0 Then
                    SetThumbNailSizeForMapKind(cPublicVar.EnumShowKind.MM_Map)

                    With frmMain

                        Dim res As cGPS.EnumGPSIDOKEIDOInfoResult = cGPS.GetGPSIDOKEIDOInfo(cPublicVar.EnumShowKind.MM_Map)
                        ' On cancel the form closes before FlagFormShown is set or the handlers
                        ' are added.
                        If res = cGPS.EnumGPSIDOKEIDOInfoResult.MM_Cancel Then
                            Me.Close()
                            Exit Sub
                        End If

                        ' Without GPS information: if the lookup found no coordinates and GPX
                        ' search is off, the user is told and the form closes. Otherwise the
                        ' thumbnail panel is minimized and the map is shown with whatever data
                        ' exists.
                        If Not .HasGPSInfo Then
                            FlagGPSIDOKEIDOInfoCompleted = False
                            If res = cGPS.EnumGPSIDOKEIDOInfoResult.MM_NoIDOKEIDO Then

                                If cGPXData.m_FlagGPXSearchMode = False Then
                                    MessageBox.Show("選択写真にGPS情報がないため、地図表示できません。",
                                                    mapName,
                                                    MessageBoxButtons.OK,
                                                    MessageBoxIcon.Exclamation)

                                    Me.Close()
                                    Exit Sub
                                End If
                            End If
                            '選択軒数が０でなければ、Split1は完全に分離しているはず。
                            m_FlagGoogleMapSplit1Panel1Minimized = True
                            SetSplit1(True)

                        Else
                            FlagGPSIDOKEIDOInfoCompleted = True
                        End If

                        Dim flag As Boolean = False
                        ' Thumbnails are built only when the GPS lookup completed. Otherwise flag
                        ' stays False and no sorting follows.
                        If FlagGPSIDOKEIDOInfoCompleted Then
                            'サムネイルを作る
                            Dim res2 As Boolean = .MakeGoogleMapThumbNail()
                            If res2 = False Then
                                flag = False
                                If cGPXData.m_FlagGPXSearchMode = False Then
                                    ' With m_FlagDoEventsJUMP set, a thumbnail failure skips the
                                    ' message and close. Control jumps to the label with flag
                                    ' False, so SetQ, DoSort and SetSplit1(False) are skipped, but
                                    ' the scroll bar setup and panel repaint still run.
                                    If m_FlagDoEventsJUMP Then
                                        GoTo JUMP_MakeGoogleMapThumbNail
                                    End If
                                    If FlagBreak = False Then
                                        MessageBox.Show("サムネイル画像の作成に失敗しました。", mapName,
                                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                    Me.Close()
                                    Exit Sub
                                End If
                            Else
                                flag = True
                            End If
                        End If


JUMP_MakeGoogleMapThumbNail:

                        ' After successful thumbnails, Q is rebuilt and sorted without a repaint
                        ' (Picpanel is refreshed a few lines below), and the split panel is
                        ' restored.
                        If flag Then
                            SetQ()
                            DoSort(False)             '値ppic -> Q
                            SetSplit1(False)            'オープンレイヤズfalse。3/20
                        End If

                        If m_FlagGoogleMapSplit1Panel1Minimized = False Then
                            SetVScroll1(FlagVScrollVisible)
                        End If
                        Picpanel.Refresh()

                    End With
                    ' After setup, measuring is switched off and the cross-line checkbox is
                    ' re-enabled with white text.
                    emKeisokuMode = KeisokuMode.mm_None
                    CheckCenterCrossLine.AutoCheck = True
                    CheckCenterCrossLine.ForeColor = Color.White

                End If


                MenuStrip1.Enabled = True
                ToolStrip1.Enabled = True


                If GetUbound(GPSIdo) = -1 Then
                    CheckMarkerShow.Enabled = False
                Else
                    CheckMarkerShow.Enabled = True
                End If

                ' True makes RefreshWebBrowser compute the center and scale from the photo data,
                ' not from stored values.
                RefreshWebBrowser(True)

            End If
            ' FlagFormShown is set even when no photo was selected, so the setup block never runs
            ' again for this form.
            FlagFormShown = True

            WebBrowser1AddHandler()

        Catch ex As Exception
            MessageBox.Show(ex.Message, mapName,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub


    ''' <summary>
    ''' Worked example: 10 photos, thumbnail 100 plus label 20 and ThumbNailBT 10 give TotalY = 13 ×
    ''' 120 + 10 = 1570. With a 500-pixel panel, Maximum = 1570 - 500 + 500 - 1 = 1569. Since
    ''' LargeChange is 500, the highest value the user can scroll to is 1070, which is exactly
    ''' TotalY minus the panel height.
    ''' </summary>
    Public Sub SetVScroll1(ByRef FlagVScrollVisible As Boolean)
        Dim TotalY As Single
        TotalY = (emTotalKen + 3) * (ThumbNailHeight + ThumbNailLabelHeight) + ThumbNailBT
        ' FlagScroll stays True while Maximum and Value change, since those changes can raise the
        ' scroll bar's change event; it is cleared at the end.
        FlagScroll = True 'Scroll1_Change発生
        With VScroll1
            If TotalY > Split1.Panel1.ClientRectangle.Height Then
                .Maximum = CInt(TotalY - Split1.Panel1.ClientRectangle.Height + 500 - 1)
                .Visible = True
                FlagVScrollVisible = True
            Else
                .Visible = False
                FlagVScrollVisible = False
            End If
            .LargeChange = 500
            .Value = 0
            .BringToFront()
        End With
        ' emPicRow is reset to 0 to match the scroll bar's new Value of 0.
        emPicRow = 0 '12/12
        FlagScroll = False
    End Sub

    ''' <summary>
    ''' By file name, Q is rebuilt in ascending index order; by picture date, it is rebuilt and then
    ''' sorted. Other sort methods leave Q as it is. blnRefresh decides whether the thumbnail panel
    ''' repaints.
    ''' </summary>
    Public Sub DoSort(ByVal blnRefresh As Boolean)

        Select Case m_SortMethodType
            Case cPublicVar.EnumSortMethod.mm_SortbyFileName
                SetQ()
            Case cPublicVar.EnumSortMethod.mm_SortbyPictureDate

                SortArrayByPictureDate()
        End Select

        If blnRefresh Then Picpanel.Refresh()

    End Sub

    Private Sub SortArrayByPictureDate()
        ' Any runtime error moves on to the next statement, so the wait cursor is still reset at
        ' the end.
        On Error Resume Next

        Dim ii As Integer
        Dim f As String, h As String
        Dim i As Integer, n As Integer, j As Integer
        Dim m As Integer
        Dim FNarray() As String, TAKENarray() As String

        Me.Cursor = Cursors.WaitCursor

        ' Sorting always starts from SetQ's index order, and n is the number of located photos it
        ' counted.
        SetQ()

        n = emTotalKen

        If n <> 0 Then
            ReDim FNarray(n - 1)
            ReDim TAKENarray(n - 1)

            ' File names and date strings are copied into parallel arrays in Q's order. Every swap
            ' below moves all three arrays together, so Q ends in date order.
            For i = 0 To n - 1
                FNarray(i) = strMyFile(PicNumStorage(Q(i)) + 1)
                TAKENarray(i) = m_PictureDateArray(Q(i))   'これは値配列
            Next

            ' The gap sequence is 1, 4, 13, 40 and so on, grown while the gap is below n/3. For n
            ' = 10 it stops at 4, and the passes use gaps 4 and then 1.
            j = 1
            Do While j < n / 3
                j = 3 * j + 1
            Loop

            Do While j > 0
                For i = j To n - 1
                    For m = i - j To 0 Step -j
                        ' Elements are compared case-insensitively, and a pair is swapped when the
                        ' earlier date string is greater, or when the dates are equal and the
                        ' earlier file name is greater. Otherwise the inner scan stops, so equal
                        ' dates end up ordered by file name.
                        If String.Compare(TAKENarray(m), TAKENarray(m + j), True) > 0 Then
                        ElseIf String.Compare(TAKENarray(m), TAKENarray(m + j), True) = 0 Then
                            If String.Compare(FNarray(m), FNarray(m + j), True) > 0 Then
                            Else
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                        f = FNarray(m)
                        FNarray(m) = FNarray(m + j)
                        FNarray(m + j) = f

                        h = TAKENarray(m)
                        TAKENarray(m) = TAKENarray(m + j)
                        TAKENarray(m + j) = h
                        ii = Q(m)
                        Q(m) = Q(m + j)
                        Q(m + j) = ii
                    Next m
                Next i

                ' Int(j / 3) shrinks the gap 13 → 4 → 1 → 0, and the outer loop stops at 0.
                j = Int(j / 3)
            Loop
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Collects, in ascending order, each index from 1 to GPSIdo's upper bound whose latitude is
    ''' not -1; index 0 is not examined. For GPSIdo = {a, 35.1, -1, 35.2}, Q becomes {1, 3} and
    ''' emTotalKen becomes 2.
    ''' </summary>
    Public Sub SetQ()
        Dim m As Integer, n As Integer, count As Integer
        count = 0
        Q = Nothing
        n = GetUbound(GPSIdo)
        For m = 1 To n
            If GPSIdo(m) <> -1 Then
                ' Q grows by one slot per hit, keeping the indexes already stored.
                ReDim Preserve Q(count)
                Q(count) = m
                count = count + 1
            End If
        Next
        emTotalKen = GetUbound(Q) + 1

    End Sub

    ''' <summary>
    ''' Clears the photo selection and address box, fixes the center and scale, and hands them to
    ''' RefreshGoogle_Map. Errors are shown in a message box titled with the form's caption.
    ''' </summary>
    Public Sub RefreshWebBrowser(ByVal FlagInitialize As Boolean)
        Dim lat As Double, lon As Double

        Try
            FlagPicSelected = False
            Picpanel.Refresh()
            txtAddress.Text = String.Empty
            txtAddress.Refresh()

            If FlagInitialize Then
                ' The center is rounded to 6 decimals and stored with the scale, so later calls
                ' with False reuse the same view.
                lat = Math.Round(GetCenterIDO(), 6) '小数点６位まで緯度経度
                lon = Math.Round(GetCenterKEIDO(), 6)
                emMapScale = GetScaleEx()
                emMapCenterIDO = lat
                emMapCenterKEIDO = lon
            Else
                lat = emMapCenterIDO
                lon = emMapCenterKEIDO
                If m_MapKind <> cPublicVar.EnumMapKind.MM_GoogleMap Then
                    ' Non-Google maps have their stored scale capped at 18 before reuse; the
                    ' stored value itself is lowered.
                    If emMapScale > 18 Then
                        emMapScale = 18
                    End If
                End If
            End If
            RefreshGoogle_Map(lat, lon, emMapScale)

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws using the stored center and scale only when the state matches the case
    ''' RefreshGoogle_Map routes to the transparent file-name generator and no measuring is active.
    ''' </summary>
    Public Sub RefreshGoogle_MapOnFileNameBackColorTransparent()
        'SpinMarkerWithLabelのラベルの背景色を透明にした後にはラベル以外マーカーを変更していない限り、任意に更新できる。
        If emKeisokuMode = KeisokuMode.mm_None Then
            If m_MarkerKind = EnumMarkerKind.MM_Marker Then
                If m_MarkerStringKind = EnumMarkerStringKind.MM_FileName Then
                    If m_FileNameBackColor = EnumFilenameBackColor.MM_Transparent Then
                        RefreshWebBrowser(False)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns off the measuring menu and buttons, writes map.html with the generator that matches
    ''' the marker kind, label kind and background colour, shows the Aero notice for that map kind
    ''' only, and then loads the file.
    ''' </summary>
    Private Sub RefreshGoogle_Map(ByVal centerIDO As Single, ByVal centerKEIDO As Single, ByVal Scale As Integer)

        計測ToolStripMenuItem2.Enabled = False
        距離計測ToolStripButton1.Enabled = False
        面積計測ToolStripButton1.Enabled = False
        計測終了ToolStripButton1.Enabled = False

        If m_MarkerKind = cPublicVar.EnumMarkerKind.MM_Marker Then
            If m_MarkerStringKind = EnumMarkerStringKind.MM_FileName Then
                If m_FileNameBackColor = EnumFilenameBackColor.MM_Transparent Then
                    MakeSpinMarkerMapHtmlFileForFileNameAndBackColorWhite(centerIDO, centerKEIDO, Scale)
                Else
                    MakeSpinMarkerMapHtmlFile(centerIDO, centerKEIDO, Scale)
                End If
            Else
                MakeSpinMarkerMapHtmlFile(centerIDO, centerKEIDO, Scale)
            End If
        Else
            MakeMapHtmlFile(centerIDO, centerKEIDO, Scale)
        End If

        If m_MapKind = cPublicVar.EnumMapKind.MM_Aero Then
            lblAeroNotice.Visible = True
        Else
            lblAeroNotice.Visible = False
        End If
        lblAeroNotice.Refresh()

        ' CoreWebView2 is Nothing until initialization succeeds, so these calls need it to have
        ' completed. The host object is registered before the map file is loaded, so the page's
        ' script can reach it as ExternalGMapObj.
        WebBrowser1.CoreWebView2.Navigate("about:blank")
        WebBrowser1.CoreWebView2.AddHostObjectToScript("ExternalGMapObj", New ExternalGMapObj)
        WebBrowser1.CoreWebView2.Navigate("file:///" & mapFilePath)
    End Sub

    Private Sub 起動時の画面に戻るToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 起動時の画面に戻るToolStripMenuItem.Click
        起動時の画面に戻るToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button both call CopyCapture.
    ''' </summary>
    Private Sub コピーToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles コピーToolStripMenuItem.Click
        CopyCapture()
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button both close the form.
    ''' </summary>
    Private Sub 閉じるToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 閉じるToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub コピーToolStripButton1_Click(sender As Object, e As EventArgs) Handles コピーToolStripButton1.Click
        CopyCapture()
    End Sub

    Private Sub 閉じるToolStripButton1_Click(sender As Object, e As EventArgs) Handles 閉じるToolStripButton1.Click
        Me.Close()
    End Sub

#End Region

End Class
