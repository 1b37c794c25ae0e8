Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The program's shared settings and state: the enums the forms pass between them, the values kept
''' in Map.ini and FavoriteFolderFile.ini, and small helpers used across the forms.
''' </summary>
Public Module cPublicVar

    'JPEG保存時のサブサンプリング（frmJPEGOption のコンボの並びと同じ）
    Public Enum EnumSubSampling
        MM_420 = 0
        MM_422 = 1
        MM_444 = 2
    End Enum

    '地図の表示先
    Public Enum EnumShowKind
        MM_Map = 0
        MM_GoogleEarth = 1
    End Enum

    'マーカーに付ける文字（Map.ini に数値で保存）
    Public Enum EnumMarkerStringKind
        MM_Number = 0
        MM_FileName = 1
        MM_NoString = 2
        MM_NoShow = 3
    End Enum

    'マーカーの種類（Map.ini に数値で保存）
    Public Enum EnumMarkerKind
        MM_Marker = 0
        MM_Image = 1
    End Enum

    Public Enum EnumLicenseVersion
        MM_Dummy = 0
    End Enum

    ''' <summary>
    ''' Target of the shooting-position map: the comments in mGPSThumbNail give All 0 and the
    ''' selection 2. All and MM_AllThumbNail are one value.
    ''' </summary>
    Public Enum EnumBootGPSTarget
        MM_AllThumbNail = 0
        All = MM_AllThumbNail
        MM_SelectedThumbNail = 2
    End Enum

    ''' <summary>
    ''' Which photos go to the shooting-position map. mGPSThumbNail reads the kind set here under
    ''' EnumBootGPSPicKind, and sends "GPS" for UnDefined: the GPS-only kind, which is the default.
    ''' </summary>
    Public Enum EnumGPSPicKind
        MM_OnlyGPSPic = 0
        MM_AllPic = 1
    End Enum

    Public Enum EnumBootGPSPicKind
        UnDefined = EnumGPSPicKind.MM_OnlyGPSPic
    End Enum

    ''' <summary>
    ''' Degree unit of the coordinates (Map.ini). The map pages and cGPS name the degree-minute-second
    ''' unit in several ways; all are one value.
    ''' </summary>
    Public Enum EnumDegUnit
        MM_D = 0
        MM_DMS = 1
        MM_Deg_Min_Sec = MM_DMS
        MM_DegreeMinitsSeconds = MM_DMS
        MM_DegreeMinuteSecond = MM_DMS
        MM_Do_Fun_Byo = MM_DMS
    End Enum

    'ファイル名の背景色（frmMarkerSetting のコンボ 0:白 1:透明）
    Public Enum EnumFilenameBackColor
        MM_White = 0
        MM_Transparent = 1
    End Enum

    'ImageView の呼び出し元
    Public Enum EnumImageViewFrom
        MM_FromfrmMain = 0
        MM_FromfrmGoogleMap = 1
    End Enum

    ''' <summary>ImageView's name for the same value as m_ImageViewFrom: the thumbnail list is frmMain.</summary>
    Public Enum WHERE_CallBy
        mm_ThumbnailList = EnumImageViewFrom.MM_FromfrmMain
    End Enum

    ''' <summary>
    ''' Map kind. 0 is Google Map (the map pages test m_MapKind = 0); the GSI layers follow in the
    ''' order of ComboMapKind (index = kind - 1). MM_deg_min is the upper bound of the GSI kinds that
    ''' frmMain's load checks.
    ''' </summary>
    Public Enum EnumMapKind
        None = -1
        MM_GoogleMap = 0
        MM_GooleMap = MM_GoogleMap
        MM_Std = 1
        MM_Aero = 2
        MM_Pale = 3
        MM_deg_min = MM_Pale
    End Enum

    '上書き確認の結果
    Public Enum EnumOverWriteReturnKind
        MM_OverWrite = 0
        MM_AllOverWrite = 1
        MM_No = 2
        MM_AllNo = 3
        MM_OtherName = 4
    End Enum

    ''' <summary>
    ''' Size of the map thumbnails, from the smallest (MM_Size18) to the largest (MM_Size12): the
    ''' enlarge button adds one and stops at MM_Size12, the shrink button stops at MM_Size18.
    ''' </summary>
    Public Enum EnumThumbNailSize
        MM_Size18 = 0
        MM_Size1 = 1
        MM_Size2 = 2
        MM_Size4 = 3
        MM_Size6 = 4
        MM_Size12 = 5
    End Enum

    'トラックの種類（Map.ini）
    Public Enum EnumTrackKind
        MM_GPSLIne = 0
        MM_GPX = 1
        MM_GPXTrack = MM_GPX
    End Enum

    '並べ替え方法（Map.ini）
    Public Enum EnumSortMethod
        mm_SortbyFileName = 0
        mm_SortbyPictureDate = 1
    End Enum

    'frmMessage の呼び出し元
    Public Enum MessageFrom
        mm_TV1FolderReName
        mm_TV1MakeNewFolder
        mm_TV2ButtonMakeNewFolder
        mm_TV2FolderRename
        mm_TV2MakeNewFolder
        mm_ThumbNailFileRename
        mm_ThumbnailFolderRename
        mm_ThumbnailMakeNewFolder
        mm_AlbumDataRename
    End Enum

    'frmPicStatus の呼び出し元
    Public Enum picStatusFrom
        MM_ThumbnailPicCopy
        MM_ThumbnailPicMove
        FileTempCopy
    End Enum

    ''' <summary>The fields of the display mode that cGPS reads.</summary>
    Public Structure DEVMODE
        Public dmSize As Short
        Public dmPelsWidth As Integer
        Public dmPelsHeight As Integer
    End Structure

    Public Const m_InValidValue As Integer = -10000
    Public Const DISPLAY_DPI As Single = 96

    Public RGBGrayColor As Integer = RGB(129, 129, 129)
    Public CPointToPixelY As Single = DISPLAY_DPI / 72
    Public CpointToMill As Single = 0.35277778
    Public m_DPIX As Single = DISPLAY_DPI
    Public m_DPIY As Single = DISPLAY_DPI
    Public strMyDocumentsPath As String = String.Empty

    Public m_UDValue As Integer
    Public m_DirectionSize As Integer = 64
    Public m_DirectionOffset As Integer = 32
    Public m_strPicData() As String
    Public m_PictureDateArray() As String
    Public m_GoogleMapBitmapArray() As Integer
    Public m_GoogleAPIKey As String = String.Empty
    Public m_RGBOuterColor As Integer = RGB(255, 0, 0)
    Public m_MapType As String = "ROADMAP"

    'ウィンドウの位置（m_InValidValue は保存された位置なし）
    Public m_frmGoogleMapWindowState As FormWindowState = FormWindowState.Normal
    Public m_frmGoogleMapLeft As Integer = m_InValidValue
    Public m_frmGoogleMapTop As Integer = m_InValidValue
    Public m_frmGoogleMapWidth As Integer = m_InValidValue
    Public m_frmGoogleMapHeight As Integer = m_InValidValue
    Public m_frmGPSAddLeft As Integer = m_InValidValue
    Public m_frmGPSAddTop As Integer = m_InValidValue
    Public m_frmMarkerSettingLeft As Integer = m_InValidValue
    Public m_frmMarkerSettingTop As Integer = m_InValidValue

    Public m_TreeViewRealNodePath As String = String.Empty
    Public m_TreeViewLastSelectedVirtualPath As String = String.Empty
    Public m_FileNameBackColor As EnumFilenameBackColor = EnumFilenameBackColor.MM_White
    Public m_clsThumbNail As New clsThumbnail
    Public m_GPSLineWeightIndex As Integer = 4
    Public m_GPSLineColorIndex As Integer = 16
    Public m_BootGPSPicKind As EnumGPSPicKind
    Public m_BootGPSTarget As EnumBootGPSTarget
    Public m_TotalBootGPSPicNum As Integer
    Public m_TotalBootPicNum As Integer

    '地図用サムネイルのサイズ（SetThumbNailSizeForMapKind で設定）
    Public m_ThumbGoogleEarthSmallSizeEx As New Size(64, 64)
    Public m_ThumbGoogleMapSmallSizeEx As New Size(48, 48)
    Public m_ThumbLargeSizeEx As New Size(320, 320)

    Public m_NetworkDisplayName As String = String.Empty
    Public m_NetworkShowSetting As Integer
    Public m_OldDensiMapKind As EnumMapKind = EnumMapKind.MM_Std
    Public m_SortMethodType As EnumSortMethod = EnumSortMethod.mm_SortbyPictureDate
    Public m_SplitterDistance As Integer = 200
    Public m_ThumbNailSizeIndex As Integer
    Public m_GoogleMapSizeIndex As EnumThumbNailSize = EnumThumbNailSize.MM_Size2
    Public m_ListFavoriteHeight As Integer = 120
    Public m_GPSFileOpenDirPath As String = String.Empty

    ''' <summary>The main window: frmRegFavorite tells by it whether the main window opened it.</summary>
    Public ReadOnly Property m_frmMain As Form
        Get
            Return frmMain
        End Get
    End Property

    Public m_ShowKind As EnumShowKind
    Public m_ImageViewFrom As EnumImageViewFrom
    Public m_OverWriteReturnKind As EnumOverWriteReturnKind
    Public m_FlagMessagefrm As MessageFrom
    Public empicStatusFrom As picStatusFrom
    Public m_MapKind As EnumMapKind
    Public m_MarkerKind As EnumMarkerKind
    Public m_MarkerStringKind As EnumMarkerStringKind
    Public m_TrackKind As EnumTrackKind = EnumTrackKind.MM_GPX
    Public m_DegUnit As EnumDegUnit = EnumDegUnit.MM_DMS

    Public m_FlagBreak As Boolean
    Public m_FlagCenterCrossLineShow As Boolean = True
    Public m_FlagDirection As Boolean = True
    Public m_FlagDoEventsJUMP As Boolean
    Public m_FlagDrawOuterLine As Boolean
    Public m_FlagGPSLineBringToFront As Boolean
    Public m_FlagGPXLineBringToFront As Boolean
    Public m_FlagGPSLineShow As Boolean
    Public m_FlagGoogleMapSplit1Panel1Minimized As Boolean
    Public m_FlagHEVCInstalled As Boolean
    Public m_FlagInfoWindowShow As Boolean = True
    Public m_FlagMarkerLargeSize As Boolean = True
    Public m_FlagMarkerShow As Boolean = True
    Public m_FlagSettingFileDeleted As Boolean
    Public m_FlagShowExtention As Boolean = True
    Public m_FlagShowPicNumOnOff As Boolean = True
    Public m_FlagSplit2Panel2Minimized As Boolean
    Public m_FlagThumbNailShowStepByStep As Boolean
    Public m_FlagUseExifPic As Boolean
    Public m_FlagUseLanraRenOpenLayers As Boolean

    Private Const MapFileName As String = "Map.ini"
    Private Const FavoriteFileName As String = "FavoriteFolderFile.ini"

    ''' <summary>
    ''' The settings folder (AppData\Sky-eye) that holds Map.ini and FavoriteFolderFile.ini; made
    ''' when missing.
    ''' </summary>
    Public Function GetInitialFileFolderPath() As String
        Return mDrawPicture.GetSettingFileFolderPath()
    End Function

    Private Function GetSettingFilePath(ByVal strFileName As String) As String
        Dim strPath As String = GetInitialFileFolderPath()
        If strPath.Substring(strPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            strPath = strPath & mDrawPicture.strPathSeparatorChar
        End If
        Return strPath & strFileName
    End Function

    ''' <summary>
    ''' Writes Map.ini in Shift-JIS, one value a line, in the order frmMain's Form1_Load reads it:
    ''' the version line, then every field of every version gate up to the current version.
    ''' </summary>
    Public Sub WriteMapFile()
        Dim L As New List(Of String)
        Dim b = Function(v As Boolean) CStr(v)
        Dim n = Function(v As Object) CInt(v).ToString

        L.Add(mVersion.NewVersion)
        L.Add(m_GPSFileOpenDirPath)
        L.Add(m_TreeViewLastSelectedVirtualPath)
        L.Add(m_TreeViewRealNodePath)
        L.Add(n(mDrawPicture.CatalogFileValidTimeIndex))
        L.Add(b(m_FlagSplit2Panel2Minimized))
        L.Add(b(m_FlagUseExifPic))                                  'Ver1.09
        'Ver1.10  メイン、ImageView、Exif表示のウィンドウ位置
        L.AddRange({n(m_frmMainWindowState), n(m_frmMainLeft), n(m_frmMainTop), n(m_frmMainWidth), n(m_frmMainHeight)})
        L.AddRange({n(m_ImageViewWindowState1), n(m_ImageViewLeft1), n(m_ImageViewTop1), n(m_ImageViewWidth1), n(m_ImageViewHeight1)})
        L.AddRange({n(m_frmExifShowWindowState), n(m_frmExifShowWidth), n(m_frmExifShowHeight), n(m_frmExifShowLeft), n(m_frmExifShowTop)})
        L.Add(b(m_ImageViewExifShow))
        'Ver1.16
        L.AddRange({n(m_GoogleMapSizeIndex), b(m_FlagDrawOuterLine), n(m_RGBOuterColor), n(m_MarkerKind)})
        L.Add(n(m_SplitterDistance))                                'Ver1.17
        L.AddRange({n(m_UDValue), IsMapTypeValid(m_MapType)})      'Ver1.18
        L.Add(b(m_FlagGoogleMapSplit1Panel1Minimized))              'Ver1.19
        L.Add(b(m_FlagDirection))                                   'Ver1.20
        L.Add(b(m_FlagMarkerLargeSize))                             'Ver1.32
        L.Add(n(m_MarkerStringKind))                                'Ver1.33
        L.Add(n(m_ThumbNailSizeIndex))                              'Ver1.35
        L.AddRange({n(m_ListFavoriteHeight), b(mDrawPicture.m_FlagFavoriteOnOff)})     'Ver1.38
        'Ver1.42
        L.AddRange({n(m_frmGoogleMapWindowState), n(m_frmGoogleMapWidth), n(m_frmGoogleMapHeight), n(m_frmGoogleMapLeft), n(m_frmGoogleMapTop)})
        'Ver1.43  GPX
        With cGPXData.m_GPXInfo
            L.AddRange({n(.GPXLineColorIndex), n(.GPXLineWeightIndex), b(.FlagLineShow), b(.FlagStartPointShow),
                        b(.FlagWayPointShow), n(.GPXWayPointBackColorIndex), b(.FlagLabelTextShow), b(.FlagLabelBackColorShow)})
        End With
        L.Add(cGPXData.m_strGPXFolderPath)
        'Ver2.03
        L.AddRange({n(m_ImageViewWindowState2), n(m_ImageViewLeft2), n(m_ImageViewTop2), n(m_ImageViewWidth2), n(m_ImageViewHeight2)})
        L.AddRange({n(m_frmMarkerSettingLeft), n(m_frmMarkerSettingTop)})     'Ver2.04
        'Ver2.05
        L.AddRange({n(m_TrackKind), b(m_FlagGPSLineShow), b(m_FlagMarkerShow), b(m_FlagGPSLineBringToFront),
                    b(m_FlagInfoWindowShow), b(m_FlagGPXLineBringToFront), n(m_GPSLineColorIndex), n(m_GPSLineWeightIndex)})
        L.AddRange({n(m_SortMethodType), b(m_FlagCenterCrossLineShow)})       'Ver2.06
        L.AddRange({m_GoogleAPIKey, b(m_FlagShowPicNumOnOff)})                'Ver2.09
        L.AddRange({b(cGPXData.m_GPXInfo.FlagCircleShow), n(cGPXData.m_GPXInfo.GPXCircleColorIndex)})    'Ver2.10
        L.AddRange({n(m_FileNameBackColor), b(m_FlagShowExtention)})          'Ver2.11
        L.AddRange({n(m_OldDensiMapKind), n(m_DegUnit)})                      'Ver2.13
        L.AddRange({n(m_frmGPSAddLeft), n(m_frmGPSAddTop)})                   'Ver2.17

        Try
            File.WriteAllLines(GetSettingFilePath(MapFileName), L.Select(Function(s) If(s, String.Empty)), Encoding.GetEncoding("shift_jis"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the text at lines(line) and moves line past it, so the next field of Map.ini is read
    ''' from the following line. A line past the end throws, as the other reads do.
    ''' </summary>
    Public Function GetShiftJISWordText(ByRef line As Integer, ByVal lines() As String) As String
        Dim strText As String = lines(line)
        line = line + 1
        Return strText
    End Function

    ''' <summary>
    ''' FavoriteFolderFile.ini (Shift-JIS): the number of favourites, then for each favourite its
    ''' real path, its virtual path and its registered name, one a line. A missing or broken file
    ''' leaves no favourites.
    ''' </summary>
    Public Sub ReadFavoriteFolderFile()
        Dim strFilePath As String = GetSettingFilePath(FavoriteFileName)
        m_FavoriteintKen = 0
        m_FavoriteRealPath = Nothing
        m_FavoriteVirtualPath = Nothing
        m_FavoriteRegName = Nothing
        If Not File.Exists(strFilePath) Then Exit Sub
        Try
            Dim lines() As String = File.ReadAllLines(strFilePath, Encoding.GetEncoding("shift_jis"))
            Dim intKen As Integer = CInt(lines(0))
            If intKen <= 0 Then Exit Sub
            Dim tmpRealPath(intKen - 1) As String
            Dim tmpVirtualPath(intKen - 1) As String
            Dim tmpRegName(intKen - 1) As String
            For i As Integer = 0 To intKen - 1
                tmpRealPath(i) = lines(1 + i * 3)
                tmpVirtualPath(i) = lines(2 + i * 3)
                tmpRegName(i) = lines(3 + i * 3)
            Next
            m_FavoriteRealPath = tmpRealPath
            m_FavoriteVirtualPath = tmpVirtualPath
            m_FavoriteRegName = tmpRegName
            m_FavoriteintKen = intKen
        Catch ex As Exception
            m_FavoriteintKen = 0
        End Try
    End Sub

    Public Sub WriteFavoriteFolderFile()
        Dim L As New List(Of String)
        L.Add(m_FavoriteintKen.ToString)
        For i As Integer = 0 To m_FavoriteintKen - 1
            L.Add(m_FavoriteRealPath(i))
            L.Add(m_FavoriteVirtualPath(i))
            L.Add(m_FavoriteRegName(i))
        Next
        Try
            File.WriteAllLines(GetSettingFilePath(FavoriteFileName), L.Select(Function(s) If(s, String.Empty)), Encoding.GetEncoding("shift_jis"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>Removes one trailing path separator; a root such as "C:\" or "/" keeps it.</summary>
    Public Function RemoveEndPathSeparator(ByVal strPath As String) As String
        If String.IsNullOrEmpty(strPath) Then Return String.Empty
        If strPath.Length > 1 AndAlso strPath.EndsWith(mDrawPicture.strPathSeparatorChar) AndAlso Not strPath.EndsWith(":" & mDrawPicture.strPathSeparatorChar) Then
            Return strPath.Substring(0, strPath.Length - 1)
        End If
        Return strPath
    End Function

    ''' <summary>Deletes the file; True when it is gone afterwards (also when it never existed).</summary>
    Public Function SafelyFileDelete(ByVal strFilePath As String) As Boolean
        Return cGPS.DeleteFileSafely(strFilePath)
    End Function

    ''' <summary>
    ''' Renames the file to strNewFileName in its own folder. False when the file is missing or the
    ''' rename fails (for example when the new name is taken); FlagShowMessage shows why.
    ''' </summary>
    Public Function SafelyFileReName(ByVal strFilePath As String, ByVal strNewFileName As String, ByVal FlagShowMessage As Boolean) As Boolean
        If Not File.Exists(strFilePath) Then Return False
        Try
            My.Computer.FileSystem.RenameFile(strFilePath, strNewFileName)
            Return True
        Catch ex As Exception
            If FlagShowMessage Then
                MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End Try
    End Function

    ''' <summary>True when the image file carries Exif data.</summary>
    Public Function HasExifInfo(ByVal strFilePath As String) As Boolean
        Try
            Using img As New ImageMagick.MagickImage()
                img.Ping(strFilePath)
                Return img.GetExifProfile() IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Google Maps map type id for the page (ROADMAP, SATELLITE, HYBRID, TERRAIN), from the
    ''' saved or reported type in any case; anything else is ROADMAP.
    ''' </summary>
    Public Function IsMapTypeValid(ByVal strMapType As String) As String
        Dim strType As String = If(strMapType, String.Empty).Trim.ToUpper
        Select Case strType
            Case "ROADMAP", "SATELLITE", "HYBRID", "TERRAIN"
                Return strType
            Case Else
                Return "ROADMAP"
        End Select
    End Function

    ''' <summary>
    ''' Sets the thumbnail sizes for the map (by m_GoogleMapSizeIndex) or for Google Earth.
    ''' </summary>
    Public Sub SetThumbNailSizeForMapKind(ByVal ShowKind As EnumShowKind)
        Dim sizes() As Integer = {24, 32, 48, 64, 96, 128}
        If ShowKind = EnumShowKind.MM_Map Then
            Dim idx As Integer = Math.Max(0, Math.Min(sizes.Length - 1, CInt(m_GoogleMapSizeIndex)))
            m_ThumbGoogleMapSmallSizeEx = New Size(sizes(idx), sizes(idx))
        Else
            m_ThumbGoogleEarthSmallSizeEx = New Size(64, 64)
        End If
        m_ThumbLargeSizeEx = New Size(320, 320)
    End Sub

    ''' <summary>
    ''' Draws the progress bar into the picture box: the part done (ratio 0 to 1) in ForeColor and
    ''' the percentage in the middle.
    ''' </summary>
    Public Sub UpdateStatus(ByVal pic As PictureBox, ByVal ratio As Single)
        If pic Is Nothing OrElse pic.ClientSize.Width <= 0 OrElse pic.ClientSize.Height <= 0 Then Exit Sub
        ratio = Math.Max(0, Math.Min(1, ratio))
        Dim bmp As New Bitmap(pic.ClientSize.Width, pic.ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(pic.BackColor)
            Dim doneWidth As Integer = CInt(bmp.Width * ratio)
            Using br As New SolidBrush(pic.ForeColor)
                g.FillRectangle(br, 0, 0, doneWidth, bmp.Height)
            End Using
            Dim strText As String = CInt(ratio * 100).ToString & "%"
            Dim sz As SizeF = g.MeasureString(strText, pic.Font)
            Dim pt As New PointF((bmp.Width - sz.Width) / 2, (bmp.Height - sz.Height) / 2)
            Using br As New SolidBrush(Color.Gray)
                g.DrawString(strText, pic.Font, br, pt)
            End Using
        End Using
        Dim old As Image = pic.Image
        pic.Image = bmp
        If old IsNot Nothing Then old.Dispose()
        pic.Refresh()
    End Sub

    ''' <summary>Screen DPI over 96, for forms laid out in pixels.</summary>
    Public Function GetDPIAdjustRatio() As Single
        If m_DPIX > 0 Then Return m_DPIX / DISPLAY_DPI
        Return 1
    End Function

    ''' <summary>GSI tile layer of the current map kind (cyberjapandata.gsi.go.jp/xyz/layer/z/x/y.ext).</summary>
    Public Function GetDensiMapKind() As String
        Select Case m_MapKind
            Case EnumMapKind.MM_Aero
                Return "seamlessphoto"
            Case EnumMapKind.MM_Pale
                Return "pale"
            Case Else
                Return "std"
        End Select
    End Function

    ''' <summary>Name of the GSI layer in the page (its layer title), as ComboMapKind shows it.</summary>
    Public Function GetDensiParam() As String
        Select Case m_MapKind
            Case EnumMapKind.MM_Aero
                Return "航空写真"
            Case EnumMapKind.MM_Pale
                Return "淡色地図"
            Case Else
                Return "標準地図"
        End Select
    End Function

    ''' <summary>Tile file extension of the GSI layer: the photo layer is JPEG, the maps PNG.</summary>
    Public Function GetDensiExt() As String
        If m_MapKind = EnumMapKind.MM_Aero Then Return "jpg"
        Return "png"
    End Function

    ''' <summary>Win32 COLORREF (&amp;H00BBGGRR, as RGB() makes it) from a colour.</summary>
    Public Function FromColor(ByVal c As Color) As Integer
        Return RGB(c.R, c.G, c.B)
    End Function

    ''' <summary>Colour from a Win32 COLORREF (&amp;H00BBGGRR).</summary>
    Public Function ToColor(ByVal colorRef As Integer) As Color
        Return Color.FromArgb(colorRef And &HFF, (colorRef >> 8) And &HFF, (colorRef >> 16) And &HFF)
    End Function

    Public Sub DrawInformationIcon(ByVal g As Graphics)
        g.DrawIcon(SystemIcons.Information, 0, 0)
    End Sub

    ''' <summary>
    ''' Display mode iModeNum (-1 the current one): the primary screen's size is the only mode the
    ''' framework reports, so mode -1 and 0 fill lpDevMode and return 1, any other returns 0.
    ''' </summary>
    Public Function EnumDisplaySettings(ByVal lpszDeviceName As String, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Integer
        If iModeNum < -1 OrElse iModeNum > 0 Then Return 0
        lpDevMode.dmPelsWidth = Screen.PrimaryScreen.Bounds.Width
        lpDevMode.dmPelsHeight = Screen.PrimaryScreen.Bounds.Height
        Return 1
    End Function

    ''' <summary>Copies the broadcast header that a device-change message points at.</summary>
    Friend Sub CopyMemoryDEV_BROADCAST_VOLUME(ByRef dest As DEV_BROADCAST_VOLUME, ByVal src As Integer, ByVal len As Integer)
        dest = CType(Marshal.PtrToStructure(New IntPtr(src), GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
    End Sub

End Module
