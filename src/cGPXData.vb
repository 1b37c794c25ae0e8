' Keeps the state of the GPX file that is currently loaded, along with the helpers that prepare it
' for drawing. GetGPXData reads the file named in m_GPXInfo through cGPXReader. It first empties
' the previous results with DeleteGPXSearchPointInfoAL, then stores each route or track as its own
' ArrayList of GPXSearchInfo points in m_GPXSearchPointInfoArray and appends each waypoint to
' m_GPXSearchWayPointInfoAL. Along the way, GetKyori accumulates the distance along each line.
' GetGPXWayPointLabelName walks the same file in the same order and splits route and track names
' into start and end labels. The remaining routines write pin-marker and start-point PNG files
' into the folder that frmMain reports, build semi-transparent pens and bitmaps, and turn numeric
' indexes into colors and line widths; SetPinMarkerNameArray must run before the pin-marker
' writers, because they build their file names from its array.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Module cGPXData

    ''' <summary>
    ''' Stored in place of a missing elevation when route and track points are read, and, converted
    ''' to the text "-1000", in place of a missing time.
    ''' </summary>
    Private Const InvalidValue As Integer = -1000 '未設定の数値
    Public Const m_WayPointMarkBackColorFileName As String = "waypointlabelbackcolor.png"
    ''' <summary>
    ''' Passed as the alpha argument to GetAlphaPNG or GetAlphaPen, 40 gives an ARGB alpha of (100 -
    ''' 40) / 100 * 255 = 153.
    ''' </summary>
    Public Const m_initialalpha As Single = 40 'ウェイポイントのラベル色や円の塗り潰し色を設定された色より薄い色で描くためのアルファ値

    ''' <summary>
    ''' MakeStartPointPNG writes its triangle into the folder from frmMain under this name,
    ''' replacing any earlier file.
    ''' </summary>
    Public Const m_WayPointStartPointFileName As String = "startpoint.png"
    'スタートマーカ(画面表示用).pngの名前

    Public Structure PointD
        ''' <summary>
        ''' In MakeGPXTrackInfo, MakeGPXRouteInfo and MakeGPXWayPointInfo, X receives the longitude
        ''' and Y the latitude exactly as the reader returns them.
        ''' </summary>
        Public X As Double
        Public Y As Double
    End Structure

    '最も基本的な色管理をここで行っている－必要最小限度じゃなくてもいいんじゃない？
    Public Enum PMColor
        ''' <summary>
        ''' The values are indexes into retColor's table rather than color codes: mm_Red = 16 yields
        ''' RGB(255, 0, 0), mm_Blue = 13 yields RGB(0, 0, 255), mm_White = 39 yields RGB(255, 255,
        ''' 255), and -1 is passed through by retColor unchanged.
        ''' </summary>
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

    ''' <summary>
    ''' One entry per route or track, produced by GetGPXWayPointLabelName: the text of the name
    ''' before " to " and the text after it.
    ''' </summary>
    Public Structure GPXLabelName
        Dim strStartPointLabel As String
        Dim strEndPointLabel As String
    End Structure

    ''' <summary>
    ''' Eight file names with indexes 0 to 7, filled by SetPinMarkerNameArray; index i names the PNG
    ''' that is drawn or copied in the color GetPinMarkerColor(i) returns, so the two tables must
    ''' stay in the same order.
    ''' </summary>
    Public m_PinMarkerNameArray(7) As String 'ピンマーカ名の配列 indexは色と対応

    ''' <summary>
    ''' Display settings and source path of the current GPX file, held in m_GPXInfo.
    ''' SetGPXInfoInitialSetting supplies defaults for the index and flag fields but leaves the path
    ''' and both labels untouched, and GetGPXData reads only strGPXFilePath.
    ''' </summary>
    Public Structure GPXInfo
        Dim strGPXFilePath As String
        Dim strStartPointLabel As String
        Dim strEndPointLabel As String
        Dim GPXLineColorIndex As Integer
        Dim GPXLineWeightIndex As Integer
        Dim FlagLineShow As Boolean
        Dim FlagStartPointShow As Boolean
        Dim FlagWayPointShow As Boolean
        ''' <summary>
        ''' Selects one of the eight pin colors in the parameterless GetPinMarkerColor, from 0 for
        ''' red to 7 for purple.
        ''' </summary>
        Dim GPXWayPointBackColorIndex As Integer
        Dim FlagLabelTextShow As Boolean
        Dim FlagLabelBackColorShow As Boolean
        Dim FlagCircleShow As Boolean
        Dim GPXCircleColorIndex As Integer
    End Structure

    'GPXをポイントの緯度、経度と高度、時間を取得して配列にした構造
    Public Structure GPXSearchInfo
        ''' <summary>
        ''' MakeGPXTrackInfo and MakeGPXRouteInfo assign the longitude to X and the latitude to Y,
        ''' without any further conversion.
        ''' </summary>
        Dim IKptD As PointD                      'ポイントの緯度、経度をピクセジ換算した座標
        ''' <summary>
        ''' Holds the point's elevation, or InvalidValue (-1000) when the point has none.
        ''' </summary>
        Dim elevation As Double '高度
        ''' <summary>
        ''' Holds the point's time converted to text, or "-1000" when the point has none.
        ''' </summary>
        Dim strDateTime As String '日時
        ''' <summary>
        ''' Cumulative distance in meters from the first point of the same route or track, summed
        ''' from GetKyori between consecutive points; the first point keeps 0.
        ''' </summary>
        Dim kyori As Single
        '始点からの距離  ただし地図上での距離なので参考値-表示する値をポイントごとに保持しておくと拡大されたときに再計算を行う必要がなくなる
        '（縮小されたときも、微小な距離の時は高度差を無視できるので再計算の必要はなくなる）
    End Structure

    'GPXをウェイポイントの緯度、経度とウェイポイントのタイトルを取得して配列にした構造
    Public Structure GPXSearchWayPointInfo
        ''' <summary>
        ''' MakeGPXWayPointInfo fills this with the waypoint's longitude (X) and latitude (Y), and
        ''' strLabel with the waypoint's name.
        ''' </summary>
        Dim IKptD As PointD                      'ポイントの緯度、経度をピクセジ換算した座標
        Dim strLabel As String
    End Structure

    'GPXをポイントの緯度、経度を取得して配列にした構造
    Public Structure GPXPointInfo
        ''' <summary>
        ''' Pairs a single-precision PointF with a double-precision PointD describing the same
        ''' point.
        ''' </summary>
        Dim ptF1 As PointF                      'ポイントの緯度、経度をピクセジ換算した座標(キャッシュしておくといくつかの操作が速くなる)
        Dim IKptD As PointD
    End Structure

    'ウェイポイントのタイトルと座標
    Public Structure GPXWayPointInfo
        Dim strLabel As String
        Dim ptF1 As PointF
        Dim IKptD As PointD
    End Structure

    '現在のGPXファイル情報
    Public m_GPXInfo As GPXInfo
    Public m_strGPXFileName As String = String.Empty
    Public m_strGPXFolderPath As String
    Public m_FlagGPXSearchMode As Boolean = False

    ''' <summary>
    ''' One slot per route or track, in file order, each an ArrayList of GPXSearchInfo.
    ''' MakeGPXTrackInfo and MakeGPXRouteInfo each grow it by one, and DeleteGPXSearchPointInfoAL
    ''' sets it back to Nothing.
    ''' </summary>
    Public m_GPXSearchPointInfoArray() As ArrayList

    ''' <summary>
    ''' ArrayList of GPXSearchWayPointInfo holding every waypoint of the loaded file; it is created
    ''' on the first waypoint, so it stays Nothing for a file without waypoints.
    ''' </summary>
    Public m_GPXSearchWayPointInfoAL As ArrayList

    ''' <summary>
    ''' Resets the display settings to fixed defaults with every show flag on: color index 16 (the
    ''' index retColor maps to red), line weight index 4 (1.5 in retLineWeight), pin color 0 (red)
    ''' and circle color index 26 (the index retColor maps to yellow).
    ''' </summary>
    Public Sub SetGPXInfoInitialSetting()
        With m_GPXInfo
            .GPXLineColorIndex = 16
            .GPXLineWeightIndex = 4
            .FlagLineShow = True
            .FlagStartPointShow = True
            .FlagWayPointShow = True
            .GPXWayPointBackColorIndex = 0
            .FlagLabelTextShow = True
            .FlagLabelBackColorShow = True
            .FlagCircleShow = True
            .GPXCircleColorIndex = 26
        End With
    End Sub

    ''' <summary>
    ''' Returns True as soon as one route or track slot holds at least one point; waypoints are not
    ''' counted, and slots that are Nothing or empty are skipped. The loop runs only when
    ''' mDrawPicture.GetUbound reports 0 or more.
    ''' </summary>
    Public Function IsGPXSearchExist() As Boolean
        Dim myFlag As Boolean = False

        If mDrawPicture.GetUbound(m_GPXSearchPointInfoArray) >= 0 Then
            For i As Integer = 0 To mDrawPicture.GetUbound(m_GPXSearchPointInfoArray)
                If m_GPXSearchPointInfoArray(i) IsNot Nothing Then
                    If m_GPXSearchPointInfoArray(i).Count >= 1 Then
                        myFlag = True
                        Exit For
                    End If
                End If

            Next
        End If

        Return myFlag

    End Function

    ''' <summary>
    ''' Maps the current GPXWayPointBackColorIndex to one of eight pin colors, in the same order as
    ''' m_PinMarkerNameArray; any index outside 0 to 7 leaves rColor at its default Color value.
    ''' </summary>
    Private Function GetPinMarkerColor() As Color
        Dim rColor As Color
        Select Case m_GPXInfo.GPXWayPointBackColorIndex
            Case 0
                rColor = Color.Red
            Case 1
                rColor = Color.Pink
            Case 2
                rColor = Color.Yellow
            Case 3
                rColor = Color.Orange
            Case 4
                rColor = Color.Aqua
            Case 5
                rColor = Color.Blue
            Case 6
                rColor = Color.LawnGreen
            Case 7
                rColor = Color.Purple
        End Select
        Return rColor
    End Function

    ''' <summary>
    ''' Checks only the red, green and blue channels, so a white pixel counts as white whatever its
    ''' alpha.
    ''' </summary>
    Private Function IsWhiteColor(ByVal myColor As Color) As Boolean
        If myColor.R = 255 And myColor.G = 255 And myColor.B = 255 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns a copy of bmp in which every non-white pixel gets one uniform alpha and white
    ''' becomes fully transparent. The alpha argument is a transparency percentage: 0 gives 255
    ''' (opaque), 40 gives 153 and 100 gives 0. Results above 255, which come from negative alpha,
    ''' are capped.
    ''' </summary>
    Public Function GetAlphaPNG(ByVal bmp As Bitmap,
                                ByVal alpha As Single) As Bitmap

        Dim AlphaInt As Integer

        AlphaInt = CInt((100.0F - alpha) / 100.0F * 255)
        If AlphaInt > 255 Then
            AlphaInt = 255
        End If

        'アルファチャンネル付きの32ビット画像を作成
        Dim newImg As New Bitmap(bmp.Width, bmp.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        ' Because the canvas is painted white first, any transparent area of bmp comes out white,
        ' and so becomes transparent again after MakeTransparent below; semi-transparent pixels
        ' are blended with white.
        Dim gr As Graphics = Graphics.FromImage(newImg)
        '白塗りつぶす
        gr.Clear(Color.White)
        '画像を描く
        gr.DrawImage(bmp, 0, 0)
        gr.Dispose()

        Dim col, newcol As Color
        Dim x, y As Integer
        'すべてのピクセルの色を変える
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                'ピクセルの色を取得
                col = newImg.GetPixel(x, y)
                ' Non-white pixels keep their color, with their alpha set to AlphaInt.
                If IsWhiteColor(col) = False Then
                    newcol = Color.FromArgb(AlphaInt, col)
                    'ピクセルの色を変える
                    newImg.SetPixel(x, y, newcol)
                Else
                    ' White pixels are forced to full alpha so that they equal Color.White exactly
                    ' and are caught by MakeTransparent; a white pixel given AlphaInt would no
                    ' longer match.
                    newcol = Color.FromArgb(255, col) 'この場合に255は仮のダミー数値
                    'ピクセルの色を変える
                    newImg.SetPixel(x, y, newcol)
                End If
            Next y
        Next x
        '透過色を白にする
        newImg.MakeTransparent(Color.White)


        Return newImg

    End Function

    ''' <summary>
    ''' Must run before MakePinMarker or MakePinMarkerEx, because both build their file paths from
    ''' these names; the order matches the colors returned by GetPinMarkerColor.
    ''' </summary>
    Public Sub SetPinMarkerNameArray()
        m_PinMarkerNameArray(0) = "red-dot.png"
        m_PinMarkerNameArray(1) = "pink-dot.png"
        m_PinMarkerNameArray(2) = "yellow-dot.png"
        m_PinMarkerNameArray(3) = "orange-dot.png"
        m_PinMarkerNameArray(4) = "ltblue-dot.png"
        m_PinMarkerNameArray(5) = "blue-dot.png"
        m_PinMarkerNameArray(6) = "green-dot.png"
        m_PinMarkerNameArray(7) = "purple-dot.png"
    End Sub

    '指定色でピンマーカの描画
    Public Function GetPinMarker(ByVal MyColor As Color) As Bitmap

        ' Scale factor for every dimension. At 1, the head radius r is 20, the distance l from the
        ' head center to the tip is 44, and the black center dot has radius w = 5, which just fits
        ' the 64-pixel canvas: the head spans 0 to 40 and the tip sits at y = 20 + 44 = 64.
        Dim createtmpram As Single = 1

        Dim r As Single = 20 * createtmpram
        Dim l As Single = 44 * createtmpram
        Dim w As Single = 5 * createtmpram
        'ピンの中心座標
        Dim x As Single, y As Single
        Dim gp As System.Drawing.Drawing2D.GraphicsPath
        gp = New System.Drawing.Drawing2D.GraphicsPath()
        Dim myBrush As SolidBrush
        Dim cx As Single
        Dim size As Integer = 64

        Try

            Dim myBmp As New Bitmap(size, size)
            Dim g As Graphics = Graphics.FromImage(myBmp)
            g.Clear(Color.White)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.InterpolationMode = Drawing2D.InterpolationMode.Bicubic

            'ピンの中心座標を決める
            cx = r '- x座標はrでいいらしい(?)
            ' cy is the tip's y coordinate, and y = cy - l puts the head center back at (20, 20).
            Dim cy As Single = r + l
            x = cx
            y = cy - l

            ' The dot is painted black first. The same circle is added to the path below, and
            ' because it lies inside the head, the default alternate fill leaves it unfilled, so
            ' the black dot shows through the colored fill.
            Dim KomeRect As New System.Drawing.RectangleF(x - w, y - w, w * 2, w * 2)
            myBrush = New SolidBrush(Color.Black)
            g.FillEllipse(myBrush, KomeRect)

            'パスを開始
            gp.StartFigure()

            'マーカーの●部分のパスを追加
            Dim rect As New System.Drawing.RectangleF(x - r, y - r, r * 2, r * 2)
            ' AddEllipse closes its own figure, so the arc that follows starts a new one. Starting
            ' at 180 degrees and sweeping 180, the arc traces the top half of the 40-pixel head
            ' from its left edge (0, 20) to its right edge (40, 20).
            gp.AddEllipse(KomeRect)
            gp.AddArc(rect, 180, 180)

            'マーカーの▼部分のパスを追加
            'ベジエ曲線で描く
            Dim p1 As New System.Drawing.PointF()
            ' Right side of the pin: a Bezier from the head's right edge (40, 20) down to the tip
            ' (20, 64). Its two control points sit hr = 10 on either side of the midpoint (30,
            ' 42), which bends the edge into an S-shaped curve.
            p1.X = rect.Left + rect.Width
            p1.Y = y
            Dim p4 As New System.Drawing.PointF()
            p4.X = x
            p4.Y = y + l
            Dim hr As Single = 10 * createtmpram
            'p1とp4の間に制御点を作る
            Dim cx2 As Single = (p1.X + p4.X) / 2
            Dim cy2 As Single = (p1.Y + p4.Y) / 2
            gp.AddBezier(p1, _
                New PointF(cx2 + hr, cy2 - hr), _
                New PointF(cx2 - hr, cy2 + hr), _
                p4)

            'マーカーの●→▼部分のパスを追加
            '反対側のベジエ曲線を追加
            p1.X = rect.Left
            ' Left side: a curve from the tip back to the left edge (0, 20) around the midpoint
            ' (10, 42); CloseFigure then joins this end to the arc's starting point.
            p1.Y = rect.Top + rect.Height / 2
            cx2 = (p1.X + p4.X) / 2
            cy2 = (p1.Y + p4.Y) / 2
            gp.AddBezier(p4, _
                New PointF(cx2 + hr, cy2 + hr), _
                New PointF(cx2 - hr, cy2 - hr), _
                p1)
            'パスを閉じる
            gp.CloseFigure()

            '描画
            myBrush.Dispose()
            ' The outline is filled in the requested color and then stroked in black. White is
            ' made transparent last, so a pin requested in pure white would vanish except for its
            ' outline.
            myBrush = New SolidBrush(MyColor)
            g.FillPath(myBrush, gp)
            myBrush.Dispose()

            Using myPen As New Pen(Color.Black, 2 * createtmpram)
                g.DrawPath(myPen, gp)
            End Using
            gp.Dispose()
            g.Dispose()
            myBmp.MakeTransparent(Color.White)
            Return myBmp

        Catch ex As Exception
            ' Any drawing failure yields Nothing; MakePinMarkerEx checks for this and skips saving
            ' that file.
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Uses the same table as the parameterless overload, but for an explicit index, so that in
    ''' MakePinMarkerEx file i and color i line up.
    ''' </summary>
    Private Function GetPinMarkerColor(ByVal Index As Integer) As Color
        Dim rColor As Color
        Select Case Index
            Case 0
                rColor = Color.Red
            Case 1
                rColor = Color.Pink
            Case 2
                rColor = Color.Yellow
            Case 3
                rColor = Color.Orange
            Case 4
                rColor = Color.Aqua
            Case 5
                rColor = Color.Blue
            Case 6
                rColor = Color.LawnGreen
            Case 7
                rColor = Color.Purple
        End Select
        Return rColor
    End Function

    ''' <summary>
    ''' Draws and saves a pin for each name in m_PinMarkerNameArray that does not yet exist in the
    ''' folder from frmMain. Existing files are never overwritten, so a changed drawing appears only
    ''' after those files are deleted.
    ''' </summary>
    Public Sub MakePinMarkerEx()
        Dim strSaveFolder As String
        strSaveFolder = frmMain.GetGoogleMapFolderPath
        '
        If Not My.Computer.FileSystem.DirectoryExists(strSaveFolder) Then
            ' Any error while creating the folder is swallowed here.
            Try
                My.Computer.FileSystem.CreateDirectory(strSaveFolder)
            Catch
            End Try
        End If

        strSaveFolder = strSaveFolder & strPathSeparatorChar

        Dim filePath As String
        Dim mybmp As Bitmap = Nothing

        For i As Integer = 0 To GetUbound(m_PinMarkerNameArray)

            filePath = strSaveFolder & m_PinMarkerNameArray(i)
            If Not My.Computer.FileSystem.FileExists(filePath) Then
                ' The color comes from index i rather than from the current setting, so every
                ' marker color is produced in one pass.
                mybmp = GetPinMarker(GetPinMarkerColor(i))

                If mybmp IsNot Nothing Then
                    mybmp.Save(filePath, System.Drawing.Imaging.ImageFormat.Png)
                    mybmp.Dispose()
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Scales bmp onto a 64 x 64 canvas, the same size GetPinMarker draws, and disposes bmp, so the
    ''' caller must not use it afterwards.
    ''' </summary>
    Private Function GetResizedBmp(ByVal bmp As Bitmap) As Bitmap
        Dim canvassize As Integer
        canvassize = 64
        Dim myBmp As New Bitmap(canvassize, canvassize)
        Dim g As Graphics = Graphics.FromImage(myBmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(bmp, New Rectangle(0, 0, myBmp.Width, myBmp.Height))
        g.Dispose()
        bmp.Dispose()
        bmp = Nothing
        Return myBmp
    End Function

    ''' <summary>
    ''' Copies the eight embedded marker images, resized to 64 pixels, instead of drawing them as
    ''' MakePinMarkerEx does. The names are taken in the same order, and each file is written only
    ''' if it is missing.
    ''' </summary>
    Public Sub MakePinMarker()
        Dim strSaveFolder As String
        strSaveFolder = frmMain.GetGoogleMapFolderPath
        '
        If Not My.Computer.FileSystem.DirectoryExists(strSaveFolder) Then
            Try
                My.Computer.FileSystem.CreateDirectory(strSaveFolder)
            Catch
            End Try
        End If

        strSaveFolder = strSaveFolder & strPathSeparatorChar

        Dim strSaveFilePath As String
        Dim mybmp As Bitmap = Nothing

        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(0)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            ' Each resource image is matched by hand to the name at the same index, so the image
            ' order here must follow SetPinMarkerNameArray.
            mybmp = GetResizedBmp(My.Resources.red_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(1)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.pink_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(2)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.yellow_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(3)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.orange_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(4)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.ltblue_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(5)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.blue_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(6)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.green_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If


        strSaveFilePath = strSaveFolder & m_PinMarkerNameArray(7)
        If Not My.Computer.FileSystem.FileExists(strSaveFilePath) Then
            mybmp = GetResizedBmp(My.Resources.purple_dot)
            If mybmp IsNot Nothing Then
                mybmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                mybmp.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike the pin writers, this always rewrites the start-point file without checking whether
    ''' it exists.
    ''' </summary>
    Public Sub MakeStartPointPNG()

        Dim strSaveFolder As String
        strSaveFolder = frmMain.GetGoogleMapFolderPath
        '
        If Not My.Computer.FileSystem.DirectoryExists(strSaveFolder) Then
            Try
                My.Computer.FileSystem.CreateDirectory(strSaveFolder)
            Catch
            End Try
        End If

        strSaveFolder = strSaveFolder & strPathSeparatorChar

        Dim strSaveFile As String
        Dim mybmp As Bitmap
        Dim g As Graphics
        Dim pt(3) As PointF
        Dim size As Single = 32

        strSaveFile = strSaveFolder & m_WayPointStartPointFileName
        mybmp = New Bitmap(CInt(size), CInt(size))

        g = Graphics.FromImage(mybmp)
        g.Clear(Color.White)

        ' Triangle on a 32 x 32 canvas: apex at (16, 0) and base corners at (28.8, 32) and (3.2,
        ' 32), with the fourth point repeating the apex. It is filled red with a 2-pixel black
        ' outline, and the white background is then made transparent.
        pt(0).X = size / 2
        pt(0).Y = 0
        pt(1).X = size * 0.9
        pt(1).Y = size
        pt(2).X = size * 0.1
        pt(2).Y = size
        pt(3).X = size / 2
        pt(3).Y = 0

        Using myBrush As New System.Drawing.SolidBrush(Color.Red)
            g.FillPolygon(myBrush, pt)
        End Using
        Using myPen As New System.Drawing.Pen(Color.Black, 2)
            g.DrawPolygon(myPen, pt)
        End Using
        g.Dispose()
        mybmp.MakeTransparent(Color.White)

        mybmp.Save(strSaveFile, System.Drawing.Imaging.ImageFormat.Png)

        mybmp.Dispose()
    End Sub

    ''' <summary>
    ''' Formats the Color that ToColor returns for nColor as six uppercase hex digits, red first,
    ''' dropping alpha; for R = 255, G = 153, B = 0 the result is "FF9900".
    ''' </summary>
    Public Function GetHexColor(ByVal nColor As Integer) As String
        Dim mycolor As Color = ToColor(nColor)

        Dim Red As Integer
        Dim Green As Integer
        Dim Blue As Integer
        Red = mycolor.R
        Green = mycolor.G
        Blue = mycolor.B

        Return String.Format("{0:X2}", Red).ToUpper + String.Format("{0:X2}", Green).ToUpper + String.Format("{0:X2}", Blue).ToUpper
    End Function

    ''' <summary>
    ''' Empties and releases every route and track list and the waypoint list, then drops the outer
    ''' array, so the next load numbers its slots afresh. Anything still holding one of the old
    ''' lists sees it emptied by Clear.
    ''' </summary>
    Public Sub DeleteGPXSearchPointInfoAL()

        For i As Integer = 0 To mDrawPicture.GetUbound(m_GPXSearchPointInfoArray)
            If m_GPXSearchPointInfoArray(i) IsNot Nothing Then
                m_GPXSearchPointInfoArray(i).Clear()
                m_GPXSearchPointInfoArray(i) = Nothing
            End If
        Next i
        If m_GPXSearchWayPointInfoAL IsNot Nothing Then
            m_GPXSearchWayPointInfoAL.Clear()
            m_GPXSearchWayPointInfoAL = Nothing
        End If
        m_GPXSearchPointInfoArray = Nothing

    End Sub

    ''' <summary>
    ''' Uses the same percentage rule as GetAlphaPNG: alpha 40 gives a pen color with alpha 153, and
    ''' alpha 0 gives an opaque pen.
    ''' </summary>
    Public Function GetAlphaPen( _
                        ByVal MyColor As Color, _
                        ByVal LineWeight As Single, _
                        ByVal alpha As Single) As Pen

        Dim AlphaInt As Integer

        AlphaInt = CInt((100.0F - alpha) / 100.0F * 255)
        If AlphaInt > 255 Then
            AlphaInt = 255
        End If

        Return New Pen(Color.FromArgb(AlphaInt, MyColor), LineWeight)

    End Function

    ''' <summary>
    ''' Loads the file named in m_GPXInfo.strGPXFilePath. It returns False without touching existing
    ''' data when the file is missing or cGPXReader has no Reader. Otherwise the old results are
    ''' discarded and the file is read object by object. On an exception the message is shown and
    ''' False is returned, keeping whatever was read before the failure.
    ''' </summary>
    Public Function GetGPXData() As Boolean
        Dim myFileName As String
        Dim Stream As IO.Stream
        Dim g As cGPXReader

        myFileName = m_GPXInfo.strGPXFilePath

        If Not My.Computer.FileSystem.FileExists(myFileName) Then
            Return False
        End If

        Stream = IO.File.OpenRead(myFileName)

        g = New cGPXReader(Stream)
        If g.Reader Is Nothing Then
            Stream.Close()
            Return False
        End If

        DeleteGPXSearchPointInfoAL()

        Try
            ' Each Read advances to the next GPX object. Waypoints are appended to one shared
            ' list, while each route or track gets a new slot, so slot order follows file order;
            ' metadata is passed over without being stored.
            While g.Read()
                Select Case g.ObjectType

                    Case GpxObjectType.WayPoint
                        MakeGPXWayPointInfo(g)
                    Case GpxObjectType.Route
                        MakeGPXRouteInfo(g)
                    Case GpxObjectType.Track
                        MakeGPXTrackInfo(g)
                    Case GpxObjectType.Metadata
                End Select
            End While
            Stream.Close()
            Stream.Dispose()
            Stream = Nothing
            Return True

        Catch ex As Exception
            If Stream IsNot Nothing Then
                Stream.Close()
                Stream.Dispose()
                Stream = Nothing
            End If
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the distance in meters between two latitude/longitude points given in degrees,
    ''' treating the short stretch between them as flat on an ellipsoid with equatorial radius a =
    ''' 6378137 m and squared eccentricity E2. For example, two points on the equator one degree of
    ''' longitude apart give My = 0, sqrtW = 1 and deSouth = a, so the result is 6378137 *
    ''' 0.0174533, about 111319 m.
    ''' </summary>
    Public Function GetKyori( _
                    ByVal Ido1 As Double, _
                    ByVal Keido1 As Double, _
                    ByVal Ido2 As Double, _
                    ByVal Keido2 As Double) As Double

        Dim D As Double             '南北の距離（単位：度）  South Noth North  ds  dy  dm
        Dim W As Double             '東西の距離（単位：度）  Eest West Kk dx  dk  de
        Dim My As Double            '平均緯度
        Dim deSouth As Double
        Dim tmpdeSouth As Double
        Const E2 As Double = 0.00669438002301188     'E2=(a^2-b^2)/a^2

        Ido1 = Ido1 * Math.PI / 180.0#                 '緯度１（ラジアン）
        Ido2 = Ido2 * Math.PI / 180.0#                 '緯度２（ラジアン）
        Keido1 = Keido1 * Math.PI / 180.0#             '経度１（ラジアン）
        Keido2 = Keido2 * Math.PI / 180.0#             '経度２（ラジアン）

        D = Ido2 - Ido1
        W = Keido2 - Keido1

        My = (Ido1 + Ido2) / 2.0#
        Const a As Double = 6378137.0#
        Dim sqrtW As Double

        ' sqrtW is sqrt(1 - E2 * sin² of the mean latitude); deSouth = a / sqrtW is the east-west
        ' radius of curvature, and b = a(1 - E2) / sqrtW³ is the north-south one.
        sqrtW = 1 - E2 * Math.Sin(My) * Math.Sin(My)
        sqrtW = Math.Sqrt(sqrtW)
        deSouth = a / sqrtW
        Dim b As Double
        b = (1 - E2) * a / (sqrtW * sqrtW * sqrtW)
        ' Combines the two components by Pythagoras: the latitude difference times b, and the
        ' longitude difference times deSouth times cos of the mean latitude, which shrinks
        ' east-west distances toward the poles.
        tmpdeSouth = Math.Sqrt((D * b) * (D * b) + (W * deSouth * Math.Cos(My)) * (W * deSouth * Math.Cos(My)))

        Return tmpdeSouth
    End Function

    ''' <summary>
    ''' Appends one new slot to m_GPXSearchPointInfoArray for the current track and fills it from
    ''' the track's first segment only; points in further segments are not read. Each point's kyori
    ''' is the running sum of GetKyori between consecutive points, so legs of 100 m and 50 m store
    ''' 0, 100 and 150.
    ''' </summary>
    Private Sub MakeGPXTrackInfo(ByVal reader As cGPXReader)
        Dim myinfo As GPXSearchInfo
        Dim ki As Integer

        ' nUbound is the index after the current last slot, and ReDim Preserve keeps the earlier
        ' routes and tracks. If GetUbound reports -1 for an empty array, the first track lands at
        ' slot 0.
        Dim nUbound As Integer = mDrawPicture.GetUbound(m_GPXSearchPointInfoArray) + 1

        ReDim Preserve m_GPXSearchPointInfoArray(nUbound)
        If m_GPXSearchPointInfoArray(nUbound) Is Nothing Then
            m_GPXSearchPointInfoArray(nUbound) = New ArrayList
        End If
        Dim kyori As Double = 0.0F
        Dim tmpKyori As Double
        Dim PreviousIdo As Double '前の緯度
        Dim PreviousKeido As Double '前の経度

        With reader
            For ki = 0 To reader.Track.Segments(0).TrackPoints.Count - 1
                myinfo.IKptD.X = .Track.Segments(0).TrackPoints(ki).Longitude
                myinfo.IKptD.Y = .Track.Segments(0).TrackPoints(ki).Latitude
                If .Track.Segments(0).TrackPoints(ki).Elevation.HasValue Then
                    myinfo.elevation = .Track.Segments(0).TrackPoints(ki).Elevation
                Else
                    myinfo.elevation = InvalidValue
                End If
                If .Track.Segments(0).TrackPoints(ki).Time.HasValue Then
                    ' With Option Strict Off, the time is converted to text in the current
                    ' culture's format, and InvalidValue below becomes the string "-1000".
                    myinfo.strDateTime = .Track.Segments(0).TrackPoints(ki).Time
                Else
                    myinfo.strDateTime = InvalidValue
                End If

                ' The first point has no predecessor, so its kyori stays 0, and tmpKyori, still 0,
                ' adds nothing to the running total.
                If ki > 0 Then
                    tmpKyori = GetKyori(myinfo.IKptD.Y, myinfo.IKptD.X, PreviousIdo, PreviousKeido)
                    myinfo.kyori = kyori + tmpKyori
                End If
                PreviousIdo = myinfo.IKptD.Y
                PreviousKeido = myinfo.IKptD.X
                kyori += tmpKyori

                ' myinfo is a structure, so Add stores a boxed copy, and reusing myinfo for the
                ' next point does not change entries already added.
                m_GPXSearchPointInfoArray(nUbound).Add(myinfo)
            Next ki

        End With
    End Sub

    ''' <summary>
    ''' Follows the same procedure as MakeGPXTrackInfo for a route's points: the route gets its own
    ''' new slot, and the distance and missing-value rules are identical.
    ''' </summary>
    Private Sub MakeGPXRouteInfo(ByVal reader As cGPXReader)
        Dim myinfo As GPXSearchInfo
        Dim ki As Integer

        Dim nUbound As Integer = mDrawPicture.GetUbound(m_GPXSearchPointInfoArray) + 1

        ReDim Preserve m_GPXSearchPointInfoArray(nUbound)
        If m_GPXSearchPointInfoArray(nUbound) Is Nothing Then
            m_GPXSearchPointInfoArray(nUbound) = New ArrayList
        End If
        Dim kyori As Double = 0.0F
        Dim tmpKyori As Double
        Dim PreviousIdo As Double '前の緯度
        Dim PreviousKeido As Double '前の経度

        With reader
            For ki = 0 To reader.Route.RoutePoints.Count - 1
                myinfo.IKptD.X = .Route.RoutePoints(ki).Longitude
                myinfo.IKptD.Y = .Route.RoutePoints(ki).Latitude
                If .Route.RoutePoints(ki).Elevation.HasValue Then
                    myinfo.elevation = .Route.RoutePoints(ki).Elevation
                Else
                    myinfo.elevation = InvalidValue
                End If
                If .Route.RoutePoints(ki).Time.HasValue Then
                    myinfo.strDateTime = .Route.RoutePoints(ki).Time
                Else
                    myinfo.strDateTime = InvalidValue
                End If

                If ki > 0 Then
                    tmpKyori = GetKyori(myinfo.IKptD.Y, myinfo.IKptD.X, PreviousIdo, PreviousKeido)
                    myinfo.kyori = kyori + tmpKyori
                End If
                PreviousIdo = myinfo.IKptD.Y
                PreviousKeido = myinfo.IKptD.X
                kyori += tmpKyori

                m_GPXSearchPointInfoArray(nUbound).Add(myinfo)
            Next ki


        End With
    End Sub

    ''' <summary>
    ''' Appends the reader's current waypoint with its longitude, latitude and name, creating the
    ''' list on first use.
    ''' </summary>
    Private Sub MakeGPXWayPointInfo(ByVal reader As cGPXReader)

        If m_GPXSearchWayPointInfoAL Is Nothing Then
            m_GPXSearchWayPointInfoAL = New ArrayList
        End If

        Dim myinfo As GPXSearchWayPointInfo

        With reader
            myinfo.IKptD.X = .WayPoint.Longitude
            myinfo.IKptD.Y = .WayPoint.Latitude
            myinfo.strLabel = .WayPoint.Name
        End With

        m_GPXSearchWayPointInfoAL.Add(myinfo)

    End Sub

    ''' <summary>
    ''' Reads the file and appends one GPXLabelName per route or track, in the same order GetGPXData
    ''' assigns their slots. Each name is split at the first " to ", so "Station to Summit" gives
    ''' "Station" and "Summit". The list is created if it is Nothing but is never cleared, so
    ''' repeated calls accumulate entries.
    ''' </summary>
    Public Function GetGPXWayPointLabelName(ByVal strFilePath As String, ByRef tmpLabelNameAL As ArrayList) As Boolean
        Dim Stream As IO.Stream
        Dim g As cGPXReader

        If Not My.Computer.FileSystem.FileExists(strFilePath) Then
            Return False
        End If

        Stream = IO.File.OpenRead(strFilePath)

        g = New cGPXReader(Stream)
        If g.Reader Is Nothing Then
            Stream.Close()
            Return False
        End If

        Dim mydatabuf As GPXLabelName
        Dim myBuf As String
        Dim nPosSeparator As Integer

        If tmpLabelNameAL Is Nothing Then
            tmpLabelNameAL = New ArrayList
        End If
        '  
        Try
            While g.Read()
                Select Case g.ObjectType

                    Case GpxObjectType.Route
                        myBuf = g.Route.Name
                        ' In VB, a Nothing name compares equal to String.Empty, so a missing name
                        ' also yields two empty labels.
                        If myBuf <> String.Empty Then
                            nPosSeparator = myBuf.IndexOf(" to ")
                            If nPosSeparator >= 0 Then
                                mydatabuf.strStartPointLabel = myBuf.Substring(0, nPosSeparator)
                                ' Adding 4 skips the four characters of " to "; a name without the
                                ' separator becomes the start label, with an empty end label.
                                mydatabuf.strEndPointLabel = myBuf.Substring(nPosSeparator + 4)
                            Else
                                mydatabuf.strStartPointLabel = myBuf
                                mydatabuf.strEndPointLabel = String.Empty
                            End If
                        Else
                            mydatabuf.strStartPointLabel = String.Empty
                            mydatabuf.strEndPointLabel = String.Empty
                        End If

                        tmpLabelNameAL.Add(mydatabuf)

                    Case GpxObjectType.Track
                        myBuf = g.Track.Name
                        If myBuf <> String.Empty Then
                            nPosSeparator = myBuf.IndexOf(" to ")
                            If nPosSeparator >= 0 Then
                                mydatabuf.strStartPointLabel = myBuf.Substring(0, nPosSeparator)
                                mydatabuf.strEndPointLabel = myBuf.Substring(nPosSeparator + 4)
                            Else
                                mydatabuf.strStartPointLabel = myBuf
                                mydatabuf.strEndPointLabel = String.Empty
                            End If
                        Else
                            mydatabuf.strStartPointLabel = String.Empty
                            mydatabuf.strEndPointLabel = String.Empty
                        End If

                        tmpLabelNameAL.Add(mydatabuf)

                    Case GpxObjectType.Metadata
                    Case GpxObjectType.WayPoint

                End Select
            End While
            Stream.Close()
            Stream.Dispose()
            Stream = Nothing
            Return True

        Catch ex As Exception
            If Stream IsNot Nothing Then
                Stream.Close()
                Stream.Dispose()
                Stream = Nothing
            End If
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Maps a weight index from 0 to 9 to a line width from 0.25 to 6; any other index returns 0,
    ''' the function's default value.
    ''' </summary>
    Public Function retLineWeight( _
                    ByVal emLineWeightIndex As Integer) _
                    As Single

        Select Case emLineWeightIndex
            Case 0
                retLineWeight = 0.25
            Case 1
                retLineWeight = 0.5
            Case 2
                retLineWeight = 0.75
            Case 3
                retLineWeight = 1
            Case 4
                retLineWeight = 1.5
            Case 5
                retLineWeight = 2
            Case 6
                retLineWeight = 3
            Case 7
                retLineWeight = 4
            Case 8
                retLineWeight = 5
            Case 9
                retLineWeight = 6
        End Select
    End Function

    ''' <summary>
    ''' Maps a color index from 0 to 39 to a packed RGB integer from a fixed palette. RGB packs red
    ''' + green * 256 + blue * 65536, so index 16 gives 255 and index 13 gives 16711680. An index of
    ''' -1 is returned unchanged, and any index outside the table returns 0, the same value as
    ''' black.
    ''' </summary>
    Public Function retColor( _
                ByVal emColorIndex As Integer) As Integer

        If emColorIndex = -1 Then
            retColor = -1       '特別なカラーコード
            Exit Function
        End If
        Select Case emColorIndex
            Case 0
                retColor = RGB(0, 0, 0)             '黒
            Case 1
                retColor = RGB(153, 51, 0)          '茶
            Case 2
                retColor = RGB(51, 51, 0)           'オリーブ
            Case 3
                retColor = RGB(0, 51, 0)            '濃緑
            Case 4
                retColor = RGB(0, 51, 102)          '緑みの青
            Case 5
                retColor = RGB(0, 0, 128)           '濃青
            Case 6
                retColor = RGB(51, 51, 153)         '紫みの青
            Case 7
                retColor = RGB(51, 51, 51)          'グレー80%
            Case 8
                retColor = RGB(128, 0, 0)           '濃赤
            Case 9
                retColor = RGB(255, 102, 0)         'オレンジ
            Case 10
                retColor = RGB(128, 128, 0)         '黄緑
            Case 11
                retColor = RGB(0, 128, 0)           '緑
            Case 12
                retColor = RGB(0, 128, 128)         'ビリジャン
            Case 13
                retColor = RGB(0, 0, 255)           '青
            Case 14
                retColor = RGB(102, 102, 153)       '灰色-青
            Case 15
                retColor = RGB(128, 128, 128)       'グレー50%
            Case 16
                retColor = RGB(255, 0, 0)           '赤
            Case 17
                retColor = RGB(255, 153, 0)         '薄オレンジ
            Case 18
                retColor = RGB(153, 204, 0)         '黄緑
            Case 19
                retColor = RGB(51, 153, 102)        'シーグリーン
            Case 20
                retColor = RGB(51, 204, 204)        '明るい青緑
            Case 21
                retColor = RGB(51, 102, 255)        '明るい青
            Case 22
                retColor = RGB(128, 0, 128)         '紫
            Case 23
                retColor = RGB(150, 150, 150)       'グレー40%
            Case 24
                retColor = RGB(255, 0, 255)         '濃いピンク
            Case 25
                retColor = RGB(255, 204, 0)         '金色
            Case 26
                retColor = RGB(255, 255, 0)         '黄色
            Case 27
                retColor = RGB(0, 255, 0)           '緑色
            Case 28
                retColor = RGB(0, 255, 255)         '明るい水色
            Case 29
                retColor = RGB(0, 204, 255)         '水色
            Case 30
                retColor = RGB(153, 51, 102)        '薄紫
            Case 31
                retColor = RGB(192, 192, 192)       'グレー25%
            Case 32
                retColor = RGB(255, 153, 204)       '薄紫色
            Case 33
                retColor = RGB(255, 204, 153)       '薄い金色
            Case 34
                retColor = RGB(255, 255, 153)       '薄い黄色
            Case 35
                retColor = RGB(204, 255, 204)       '薄い緑色
            Case 36
                retColor = RGB(204, 255, 255)       '薄い水色
            Case 37
                retColor = RGB(153, 204, 255)       '水色
            Case 38
                retColor = RGB(204, 153, 255)       '紫
            Case 39
                retColor = RGB(255, 255, 255)       '白
        End Select

    End Function
End Module
