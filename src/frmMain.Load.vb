' Prepares the main window when it loads: it shows the version form, resets working flags and
' defaults, checks that the sample HEIC file and View2.dll are present, then restores saved
' settings from Map.ini before sizing the panels and making the form visible. The settings live in
' fields shared with the mDrawPicture, cPublicVar and cGPXData modules, and defaults are assigned
' first so that any field an older Map.ini does not contain keeps its default. Map.ini is read by
' position with a running index, so the order of the reads must match the order in which the file
' was written. When Map.ini is missing or any read throws, a fixed set of defaults is applied
' instead. When IsBootFromPhotomaster reports True, the form closes itself and the final layout
' and display steps are skipped.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports Newtonsoft.Json
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UI thread, so the form stays hidden and the version form is painted explicitly
    ''' until every setting is in place. The order matters because later steps read values set by
    ''' earlier ones, for example StepUDValue is set before the saved slider value is range-checked
    ''' against it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim filePath As String
        ' Map.ini is decoded with the Shift_JIS code page, so whatever writes the file must use
        ' the same encoding or Japanese folder names will not round-trip.
        Dim enc As Encoding = Encoding.GetEncoding("shift_jis")

        ToolStrip1.Renderer = New ToolStripRectRenderer()
        ' The tree stays hidden while it is expanded and cleared below, and it is shown again only
        ' after ArrangeScreen has laid out the window.
        Tv1.Visible = False

        ' The version form is owned by this form and is repainted synchronously, so it appears
        ' even though the rest of the load keeps the message loop busy.
        frmVersion.Show(Me)
        frmVersion.Refresh()

        ' Every path joined below, including the application folder and the settings folder, is
        ' checked against this separator and has it appended, so it must be set first.
        mDrawPicture.strPathSeparatorChar = System.IO.Path.DirectorySeparatorChar

        With frmGoogleMap
            ' The wait flag is raised before the asynchronous initialization starts. The call is
            ' not awaited, so the load carries on while it runs.
            .emFlagWait = True
            .InitializeAsync()

        End With

        Me.Opacity = 100
        ' The form stays hidden until the very end of the load, so the intermediate layout is
        ' never shown.
        Me.Visible = False

        Dim strMessage As String
        Dim strView2Path As String
        strMessage = "アプリケーションフォルダ内に""""View2.dll""""が存在しない可能性がありますので" & vbCrLf & "JPEG画像を表示できません。"

        FlagShown = False

        mDrawPicture.SelectedTotalNum = 0
        GoogleEarth_GoogleMapEnabledChange()

        Call mWPD.SetFlagHEVCInstalled()

        Dim sampleFile As String
        Dim strErr As String

        ' The HEIC sample path is fetched only after SetFlagHEVCInstalled has run.
        sampleFile = mWPD.GetSampleHEICPicPath()

        strErr = "AppData\Roaming\Sky-eye\pictureフォルダ内に""""sample1.heic""""が存在しない可能性があります。プログラムを「修復」することをお勧めします。"
        ' A missing sample file is recreated with WriteSample1HeicFile. The warning appears only
        ' when that write reports failure, and the load goes on either way.
        If My.Computer.FileSystem.FileExists(sampleFile) = True Then
        Else
            If Not WriteSample1HeicFile(sampleFile) Then
                MessageBox.Show(strErr, "Sky-eye2", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If


        strView2Path = My.Application.Info.DirectoryPath      'Ｖ2.01-2
        ' A trailing separator is added only when one is absent, so C:\Apps\Viewer becomes
        ' C:\Apps\Viewer\ while C:\Apps\Viewer\ is left unchanged, and the file name can then be
        ' appended directly.
        If strView2Path.Substring(strView2Path.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            strView2Path = strView2Path & mDrawPicture.strPathSeparatorChar
        End If
        ' This is only a warning: without View2.dll the load still completes, and the message says
        ' that JPEG images cannot be displayed.
        If My.Computer.FileSystem.FileExists(strView2Path & "View2.dll") = False Then
            MessageBox.Show(strMessage, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Me.Text = "Sky-eye2（画像ビューア)" & VB.Space(1) & NewVersion.ToLower

        SetNetworkDisplayName()     'V2.02-1 ネットワーク名取得処理を追加

        ' With Panel1 fixed, resizing the window changes only Panel2, so the Panel1 width later
        ' set from m_SplitterDistance survives window resizes.
        Split1.FixedPanel = FixedPanel.Panel1

        ' Both stay hidden until ArrangeScreen has sized everything, and both are shown together
        ' near the end.
        Split1.Visible = False
        MenuStrip1.Visible = False

        縮小ToolStripButton1.Enabled = False
        拡大ToolStripButton1.Enabled = False
        拡大ToolStripMenuItem.Enabled = False
        縮小ToolStripMenuItem.Enabled = False
        進むToolStripButton1.Enabled = False
        戻るToolStripButton1.Enabled = False
        一つ上の階層へToolStripButton1.Enabled = False

        PicPanel.AllowDrop = True

        FlagTv1GetFocus = False
        FlagPreviewBusy = False

        ' ResizeRedraw repaints the whole client area on every resize instead of only the newly
        ' exposed strip.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)                            ' 2020/05/05

        ' DoubleBuffer, UserPaint and AllPaintingInWmPaint together make the form paint into an
        ' off-screen buffer inside WM_PAINT and skip the separate background erase, which reduces
        ' flicker.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)                            ' 2020/04/15
        Me.SetStyle(ControlStyles.UserPaint, True)                               ' 2020/04/15
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)                    ' 2020/04/15

        FlagFormShown = False

        FlagFormLoad = False

        FlagFormClosed = False

        ' This must be set before Map.ini is read, because the saved m_UDValue is accepted only in
        ' the range 0 to MaxStep * StepUDValue, which is up to MaxStep squared.
        StepUDValue = MaxStep

        VirtualFolderPoint = -1

        FlagDoUnDoFunction = False

        FlagShowFolder = True

        FlagFolderSelectedByCode = False

        m_LabelFileNameIndex = -1

        ' Called before the scroll steps below are computed from totalBT.
        SetInitialThumbNailSize()

        With VScroll1
            ' SmallChange scrolls by one totalBT unit, and LargeChange scrolls by the whole number
            ' of units nearest to 500. With totalBT = 120, 500 / 120 = 4.17 rounds to 4, giving
            ' 480. CInt uses banker's rounding, so totalBT = 200 gives 2.5, which rounds to 2, and
            ' a LargeChange of 400.
            .SmallChange = totalBT
            .LargeChange = totalBT * CInt(500 / totalBT)
        End With

        ' The separator is taken from the tree itself, so later code splits tree paths with the
        ' same character the control uses.
        strTVPathSeparatorChar = Tv1.PathSeparator
        'Windows95(IE4.0beta2)(ActiveX Bound Control) 15.05-2
        'デスクトップのフォルダ名をシステムより取り出し        15.10
        mDrawPicture.DeskTopFolderName = mDrawPicture.GetDeskTopFolderName()

        ' TV1DoExpand is called with the desktop folder name. FlagTVSelected is raised only around
        ' that call, and ClearTree runs straight after it.
        FlagTVSelected = True
        'ツリーの上位をマイコンピュータまでオープンする    15.10
        Dim tvNp As IntPtr
        ' Both handles are passed as IntPtr.Zero, because nothing assigns them before the call.
        Dim htiNext As IntPtr
        TV1DoExpand(DeskTopFolderName, tvNp, htiNext, False, False, True)
        FlagTVSelected = False
        Tv1.ClearTree()

        'マイコンピュータの仮想パスを取得し、保存
        'V2.08-1  マイコンピュータの仮想パスは定数に変更    Start
        InitialVirtualPath = mDrawPicture.GetMyComputerVirtualFolderPath()
        'V2.08-1  マイコンピュータの仮想パスは定数に変更    End
        strMyDocumentsPath = mDrawPicture.GetMyDocumentsFolderPath()

        FlagUseCatalog = True

        FlagImageViewShow = False

        ' At the end of the load, Split2's splitter is placed at Split1.Panel2's width minus this
        ' value, unless the saved minimized flag is set.
        Split2Panel2Width = InitialSpliterWidth

        m_UDValue = 0

        ' This default map type is kept when Map.ini predates Ver1.18.
        m_MapType = "ROADMAP"

        cPublicVar.m_FlagGoogleMapSplit1Panel1Minimized = False

        m_FlagDirection = True          ' 2020/12/14

        ' The resource icon is turned into a GDI bitmap handle held in hGPSMarkerBitmap, and the
        ' temporary managed Bitmap is disposed once the handle has been made.
        Dim bmTmp As Bitmap = My.Resources.gps.ToBitmap
        hGPSMarkerBitmap = GdiHandles.HBitmapFromBitmap(bmTmp)

        bmTmp.Dispose()

        m_ListFavoriteHeight = 120              ' 2019.06.26

        mDrawPicture.m_FlagFavoriteOnOff = True

        ' m_InValidValue marks the map form's size and position as not set. They stay that way
        ' unless a Ver1.42 or later Map.ini supplies a location that IsLocationValid accepts.
        cPublicVar.m_frmGoogleMapWindowState = FormWindowState.Normal
        cPublicVar.m_frmGoogleMapWidth = cPublicVar.m_InValidValue
        cPublicVar.m_frmGoogleMapHeight = cPublicVar.m_InValidValue
        cPublicVar.m_frmGoogleMapLeft = cPublicVar.m_InValidValue
        cPublicVar.m_frmGoogleMapTop = cPublicVar.m_InValidValue

        ' Default position of the second image view, which is overwritten when Map.ini is Ver2.03
        ' or later.
        SetImageView2WindowPos()

        cPublicVar.m_frmMarkerSettingLeft = cPublicVar.m_InValidValue
        cPublicVar.m_frmMarkerSettingTop = cPublicVar.m_InValidValue

        ' These defaults cover settings that only newer Map.ini versions store. A block skipped by
        ' its version check leaves them as they are set here.
        cPublicVar.m_TrackKind = EnumTrackKind.MM_GPX

        m_FlagGPSLineShow = False                                       ' 2020/12/02 V2.05-4
        m_FlagMarkerShow = True
        m_FlagGPSLineBringToFront = False
        m_FlagInfoWindowShow = True                         ' 2020/12/02 V2.05-4
        m_FlagGPXLineBringToFront = False

        ' Starting index selections, which a Ver2.05 or later Map.ini overrides.
        m_GPSLineColorIndex = 16                            ' 2020/12/14  V2.05-4
        m_GPSLineWeightIndex = 4

        m_SortMethodType = EnumSortMethod.mm_SortbyPictureDate
        m_FlagCenterCrossLineShow = True

        ' Starts empty, and only a Ver2.09 or later Map.ini supplies a value.
        m_GoogleAPIKey = String.Empty

        m_FlagShowPicNumOnOff = True

        m_FileNameBackColor = EnumFilenameBackColor.MM_White
        cPublicVar.m_FlagShowExtention = True

        m_DegUnit = EnumDegUnit.MM_DMS

        ' The settings folder from GetInitialFileFolderPath is normalized to end with a separator,
        ' so Map.ini can be appended to it.
        filePath = cPublicVar.GetInitialFileFolderPath
        If filePath.Substring(filePath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            filePath = filePath & mDrawPicture.strPathSeparatorChar
        End If

        ' GPX display defaults and the GPX folder are set before reading, so a Map.ini older than
        ' Ver1.43 keeps them.
        cGPXData.SetGPXInfoInitialSetting()
        cGPXData.m_strGPXFolderPath = cPublicVar.strMyDocumentsPath

        ' Three outcomes follow: the file is parsed, or parsing throws and the Catch applies
        ' defaults, or the file is absent and the Else applies defaults.
        If My.Computer.FileSystem.FileExists(filePath & "Map.ini") = True Then
            Try

                ' The whole file is read into an array and consumed by index. Indexing past the
                ' last line throws IndexOutOfRangeException, which drops into the outer Catch.
                Dim lines() As String = File.ReadAllLines(filePath & "Map.ini", enc)

                ' The first line holds the format version, and every optional block below is gated
                ' on it.
                Dim Version As String = lines(0)

                'line(1) Token: GPS画像保存フォルダの保存 Ver1.02
                m_GPSFileOpenDirPath = lines(1)

                'line(2) Token: ツリービューの最後に選択された仮想パス
                cPublicVar.m_TreeViewLastSelectedVirtualPath = lines(2)
                'line(3) Token: ツリービューの最後に選択されたリアルパス
                m_TreeViewRealNodePath = lines(3)

                CatalogFileValidTimeIndex = lines(4)

                'Ｖ2.1.5-2 ツリービューの縦幅はVER2.00を機会に固定とし、トークンは使用しない
                m_FlagSplit2Panel2Minimized = CBool(lines(5))

                ' Versions are compared as strings after lower-casing, character by character.
                ' ver1.10 >= ver1.09 because the sixth character, 1, is greater than 0, and
                ' ver2.03 >= ver1.10 because the fourth character, 2, is greater than 1.
                If Version.ToLower >= "Ver1.09".ToLower Then
                    m_FlagUseExifPic = CBool(lines(6))
                Else
                    'GPS画像を使用  Ver1.09
                    m_FlagUseExifPic = False
                End If

                ' Indexes 0 to 6 are fixed. From here a running index walks the variable part, and
                ' each block advances it by its own field count. Everything below is read only for
                ' Ver1.10 or later files, and older files take the defaults in the Else branch.
                Dim line As Integer = 7
                '全てのフォームのロケーションをロード（仮） Ver1.10 
                'Mainform
                If Version.ToLower >= "Ver1.10".ToLower Then
                    ' Val never throws on bad text (Val of "abc" is 0), so numeric fields read
                    ' through Val become 0 rather than aborting. CBool, and CInt on the raw
                    ' string, do throw and send the load into the Catch.
                    m_frmMainWindowState = CheckWindowState(Val(lines(line)))
                    m_frmMainLeft = Val(lines(line + 1))
                    m_frmMainTop = Val(lines(line + 2))
                    m_frmMainWidth = Val(lines(line + 3))
                    m_frmMainHeight = Val(lines(line + 4))

                    ' The main window occupies indexes 7 to 11 (state, left, top, width, height),
                    ' the first image view 12 to 16, frmExifShow 17 to 21 and the Exif flag 22,
                    ' which leaves line at 23.
                    line = line + 5                         'frmMainのフィールド数（＝位置情報、大きさ： Top、Left、Width、Height、WindowState)
                    'ImageView
                    m_ImageViewWindowState1 = CheckWindowState(Val(lines(line)))
                    m_ImageViewLeft1 = Val(lines(line + 1))
                    m_ImageViewTop1 = Val(lines(line + 2))
                    m_ImageViewWidth1 = Val(lines(line + 3))
                    m_ImageViewHeight1 = Val(lines(line + 4))
                    'frmExifShow
                    line = line + 5                         'fImageViewのフィールド数（＝位置情報、大きさ)
                    ' This block is ordered state, width, height, left, top, unlike the two blocks
                    ' above, and its state is not passed through CheckWindowState.
                    m_frmExifShowWindowState = Val(lines(line))
                    m_frmExifShowWidth = Val(lines(line + 1))
                    m_frmExifShowHeight = Val(lines(line + 2))
                    m_frmExifShowLeft = Val(lines(line + 3))
                    m_frmExifShowTop = Val(lines(line + 4))

                    line = line + 5                     'frmExifShowのフィールド数（＝位置情報、大きさ)
                    'その他 
                    m_ImageViewExifShow = CBool(lines(line))
                    line = line + 1
                    'Ver1.16で追加
                    If Version.ToLower >= "Ver1.16".ToLower Then            '2014/06/12 Ver1.16
                        'Google map用
                        m_GoogleMapSizeIndex = CType(Val(lines(line)), EnumThumbNailSize)
                        m_FlagDrawOuterLine = CBool(lines(line + 1))
                        m_RGBOuterColor = CInt(Val(lines(line + 2)))
                        m_MarkerKind = CType(Val(lines(line + 3)), EnumMarkerKind)
                        ' For a Ver1.16 or later file, the four map fields sit at indexes 23 to 26
                        ' and the index moves to 27.
                        line = line + 4
                    Else
                        ' Files from Ver1.10 up to but not including Ver1.16 get these map
                        ' defaults.
                        m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size2
                        m_FlagDrawOuterLine = False
                        ' RGB packs red into the low byte, so RGB(255, 0, 0) is 255.
                        m_RGBOuterColor = RGB(255, 0, 0)
                        m_MarkerKind = EnumMarkerKind.MM_Marker
                    End If


                    'Ver1.17 2014.06.13
                    If Version.ToLower >= "Ver1.17".ToLower Then
                        m_SplitterDistance = Val(lines(line))
                        line = line + 1
                    Else
                        ' The splitter value is checked against Split1's width near the end before
                        ' it is applied.
                        m_SplitterDistance = InitialSpliterWidth
                    End If

                    'Ver1.18 2014.06.28
                    If Version.ToLower >= "Ver1.18".ToLower Then
                        'Google map用 
                        m_UDValue = Val(lines(line))
                        line = line + 1
                        ' Out-of-range values fall back to 0 before GetThumbNailSize receives
                        ' them, so both -5 and anything above MaxStep * StepUDValue become 0.
                        If m_UDValue < 0 Or m_UDValue > (MaxStep * StepUDValue) Then        '2024.03.14
                            m_UDValue = 0
                        End If
                        GetThumbNailSize(m_UDValue)

                        m_MapType = lines(line)
                        line = line + 1
                        ' The saved text is replaced by whatever IsMapTypeValid returns for it.
                        m_MapType = cPublicVar.IsMapTypeValid(m_MapType)       'Ver1.34 2014.08.20

                    End If
                    'Ver1.19 2014.08.04
                    If Version.ToLower >= "Ver1.19".ToLower Then
                        m_FlagGoogleMapSplit1Panel1Minimized = CBool(lines(line))
                        line = line + 1
                    Else
                        m_FlagGoogleMapSplit1Panel1Minimized = False
                    End If
                    'Ver1.20 2014.08.11
                    If Version.ToLower >= "Ver1.20".ToLower Then
                        m_FlagDirection = CBool(lines(line))
                        line = line + 1
                    Else
                        m_FlagDirection = True
                    End If
                    'Ver1.32 2014.08.20
                    If Version.ToLower >= "Ver1.32".ToLower Then
                        m_FlagMarkerLargeSize = CBool(lines(line))
                        line = line + 1
                    Else
                        m_FlagMarkerLargeSize = True
                    End If
                    'Ver1.33 
                    If Version.ToLower >= "Ver1.33".ToLower Then
                        m_MarkerStringKind = CType(Val(lines(line)), EnumMarkerStringKind)
                        line = line + 1
                    Else
                        m_MarkerStringKind = EnumMarkerStringKind.MM_Number
                    End If
                    'Ver1.35 2014.10.3  
                    If Version.ToLower >= "Ver1.35".ToLower Then
                        m_ThumbNailSizeIndex = CInt(Val(lines(line)))
                        line = line + 1
                    Else
                        m_ThumbNailSizeIndex = 0        ' 2014/09/21 V1.35
                    End If

                    'Ver1.38 2019.06.26
                    If Version.ToLower >= "Ver1.38".ToLower Then
                        m_ListFavoriteHeight = CInt(Val(lines(line)))
                        line = line + 1
                        'お気に入り表示ＯＮ／ＯＦＦ
                        mDrawPicture.m_FlagFavoriteOnOff = CBool(lines(line))
                        ' This block has no Else, so older files keep the 120 height and the
                        ' favourite flag that were set before reading.
                        line = line + 1
                    End If

                    'Ver1.42 2020/10/25
                    If Version.ToLower >= "Ver1.42".ToLower Then
                        ' Five map-form fields follow, in the order state, width, height, left,
                        ' top.
                        m_frmGoogleMapWindowState = CInt(Val(lines(line)))
                        line = line + 1
                        m_frmGoogleMapWidth = CInt(Val(lines(line)))
                        line = line + 1
                        m_frmGoogleMapHeight = CInt(Val(lines(line)))
                        line = line + 1
                        m_frmGoogleMapLeft = CInt(Val(lines(line)))
                        line = line + 1
                        m_frmGoogleMapTop = CInt(Val(lines(line)))
                        line = line + 1

                        'Google Map フォームウィンドウの座標がスクリン内に無い場合は、デフォルトの座標に設定 V2.0.0 2022/11/05
                        If IsLocationValid(m_frmGoogleMapLeft, m_frmGoogleMapTop, m_frmGoogleMapWidth, m_frmGoogleMapHeight, m_frmGoogleMapWindowState) = False Then
                            ' When the saved rectangle fails IsLocationValid, the size and
                            ' position are reset to the not-set marker while the saved window
                            ' state is kept.
                            m_frmGoogleMapWidth = cPublicVar.m_InValidValue
                            m_frmGoogleMapHeight = cPublicVar.m_InValidValue
                            m_frmGoogleMapLeft = cPublicVar.m_InValidValue
                            m_frmGoogleMapTop = cPublicVar.m_InValidValue
                        End If
                    End If
                    '***************************************
                    'V2.05-3 2020/11/27
                    '***************************************
                    If Version.ToLower >= "Ver1.43".ToLower Then
                        ' Eight GPX display settings are read from line to line + 7. The index is
                        ' then moved past them, and the GPX folder path is taken from that
                        ' position.
                        cGPXData.m_GPXInfo.GPXLineColorIndex = CInt(Val(lines(line)))
                        cGPXData.m_GPXInfo.GPXLineWeightIndex = CInt(Val(lines(line + 1)))
                        cGPXData.m_GPXInfo.FlagLineShow = CBool(lines(line + 2))
                        cGPXData.m_GPXInfo.FlagStartPointShow = CBool(lines(line + 3))
                        cGPXData.m_GPXInfo.FlagWayPointShow = CBool(lines(line + 4))
                        cGPXData.m_GPXInfo.GPXWayPointBackColorIndex = CInt(Val(lines(line + 5)))
                        'GPXData.vbに移動 V2.05-4
                        cGPXData.m_GPXInfo.FlagLabelTextShow = CBool(lines(line + 6))             ' 2020/11/30
                        cGPXData.m_GPXInfo.FlagLabelBackColorShow = CBool(lines(line + 7))        ' 2020/11/30

                        line = line + 8
                        ' GetShiftJISWordText receives both the index and the array, and the
                        ' trailing separator is stripped from what it returns. The path's
                        ' existence is checked after parsing, with a fallback to My Documents.
                        cGPXData.m_strGPXFolderPath = cPublicVar.RemoveEndPathSeparator(cPublicVar.GetShiftJISWordText(line, lines))           ' 2020/11/30  V2.05-4
                    End If

                    If Version.ToLower >= "Ver2.03".ToLower Then
                        m_ImageViewWindowState2 = CheckWindowState(Val(lines(line)))
                        m_ImageViewLeft2 = Val(lines(line + 1))
                        m_ImageViewTop2 = Val(lines(line + 2))
                        m_ImageViewWidth2 = Val(lines(line + 3))
                        m_ImageViewHeight2 = Val(lines(line + 4))

                        line = line + 5
                    End If

                    'V2.04-1 
                    '***************************************
                    'Set the Marker Seting Window Location
                    '***************************************
                    If Version.ToLower >= "Ver2.04".ToLower Then
                        ' Only two values are read here. For files older than Ver2.04, the marker
                        ' settings form keeps the not-set marker.
                        cPublicVar.m_frmMarkerSettingLeft = CInt(Val(lines(line)))
                        cPublicVar.m_frmMarkerSettingTop = CInt(Val(lines(line + 1)))

                        line = line + 2
                    Else
                    End If
                    '****************************************************************
                    'Ｖ2.05-1 トラック表示の設定レコードセットを追加
                    '****************************************************************
                    If Version.ToLower >= "Ver2.05".ToLower Then
                        ' Track settings occupy eight consecutive indexes. Colour and weight use
                        ' CInt directly, so non-numeric text there throws into the outer Catch
                        ' rather than becoming 0.
                        cPublicVar.m_TrackKind = CType(Val(lines(line)), EnumTrackKind)

                        m_FlagGPSLineShow = CBool(lines(line + 1))
                        m_FlagMarkerShow = CBool(lines(line + 2))
                        m_FlagGPSLineBringToFront = CBool(lines(line + 3))
                        m_FlagInfoWindowShow = CBool(lines(line + 4))                       ' 2020/12/02 V2.05-4
                        m_FlagGPXLineBringToFront = CBool(lines(line + 5))
                        m_GPSLineColorIndex = CInt(lines(line + 6))         ' 2020/12/14  V2.05-4
                        m_GPSLineWeightIndex = CInt(lines(line + 7))        ' 2020/12/14  V2.05-4

                        line = line + 8
                    End If

                    'V2.06-1
                    'Catalog表示時の並べ替え方法を追加
                    If Version.ToLower >= "Ver2.06".ToLower Then
                        m_SortMethodType = CType(Val(lines(line)), EnumSortMethod)
                        m_FlagCenterCrossLineShow = CBool(lines(line + 1))            '2020/12/08  V2.05-4

                        line = line + 2                                             '２項目追加　
                    End If
                    '***************************************
                    'V2.09-1 2021/03/03  Google APIキーの追加
                    '***************************************
                    If Version.ToLower >= "Ver2.09".ToLower Then
                        ' Read as one line of text, exactly as stored.
                        m_GoogleAPIKey = lines(line)
                        m_FlagShowPicNumOnOff = CBool(lines(line + 1))
                        line = line + 2
                    End If
                    '***************************************
                    'V2.10-5 2021/04/12  追加
                    '***************************************
                    If Version.ToLower >= "Ver2.10".ToLower Then
                        'GPXData.vbに移動 V2.05-4
                        cGPXData.m_GPXInfo.FlagCircleShow = CBool(lines(line))
                        cGPXData.m_GPXInfo.GPXCircleColorIndex = CInt(Val(lines(line + 1)))
                        line = line + 2
                    End If

                    '***************************************
                    'V2.11-2 2021/04/13  追加
                    '***************************************
                    If Version.ToLower >= "Ver2.11".ToLower Then
                        ' The filename back colour is read through Val. Only the flag that follows
                        ' it has its own guard.
                        m_FileNameBackColor = CType(Val(lines(line)), EnumFilenameBackColor)
                        line = line + 1
                        ' A separate Try lets a file that ends before this flag still load: the
                        ' flag falls back to True and the index is not advanced.
                        Try
                            cPublicVar.m_FlagShowExtention = CBool(lines(line))
                            line = line + 1
                        Catch ex As Exception
                            cPublicVar.m_FlagShowExtention = True
                        End Try
                    End If
                    '***************************************
                    'V2.13-3 2021/04/15  追加
                    '***************************************
                    If Version.ToLower >= "Ver2.13".ToLower Then
                        ' Each of these fields has its own Try, so a Map.ini that ends early loses
                        ' only that field's value. Without it, the whole load would fall into the
                        ' outer Catch. Val itself does not throw, so the guard covers the index
                        ' running past the array.
                        Try
                            m_OldDensiMapKind = CType(Val(lines(line)), EnumMapKind)
                            line = line + 1
                        Catch ex As Exception
                            m_OldDensiMapKind = EnumMapKind.MM_Std
                        End Try
                        Try
                            m_DegUnit = CType(Val(lines(line)), EnumDegUnit)
                            line = line + 1
                        Catch ex As Exception
                            m_DegUnit = EnumDegUnit.MM_DMS
                        End Try
                    End If
                    '***************************************
                    'V2.17-3  2023.08.06
                    '***************************************
                    If Version.ToLower >= "Ver2.17".ToLower Then
                        Try
                            m_frmGPSAddLeft = CInt(Val(lines(line)))
                            line = line + 1
                            m_frmGPSAddTop = CInt(Val(lines(line)))
                            line = line + 1
                        Catch ex As Exception
                            ' If either coordinate is missing, SetfrmGPSAddWindowPos supplies
                            ' both.
                            SetfrmGPSAddWindowPos()
                        End Try
                    End If
                Else

                    ' For a pre-Ver1.10 file nothing exists beyond index 6, so every later setting
                    ' takes its default, and window positions come from the Set...WindowPos
                    ' routines.
                    SetfrmGPSAddWindowPos()

                    Call SetWindowPos()
                    Call SetImageView2WindowPos()
                    m_ImageViewExifShow = False
                    m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size2
                    m_FlagDrawOuterLine = False
                    m_RGBOuterColor = RGB(255, 0, 0)      '2014/06/11 V1.16
                    m_MarkerKind = EnumMarkerKind.MM_Marker       '2.14/06/11 V1.16
                    m_SplitterDistance = InitialSpliterWidth
                    m_FlagGoogleMapSplit1Panel1Minimized = False     '2014/08/04  V1.19
                    m_FlagDirection = True
                    m_FlagMarkerLargeSize = True   '2014/08/20 V1.32
                    m_MarkerStringKind = EnumMarkerStringKind.MM_Number       '2014/08/20 V1.33
                    m_ThumbNailSizeIndex = 0       '2014/09/21 V1.35
                    m_ListFavoriteHeight = 120              ' 2019.06.26
                    mDrawPicture.m_FlagFavoriteOnOff = True

                    cPublicVar.m_frmGoogleMapWindowState = FormWindowState.Normal
                    cPublicVar.m_frmGoogleMapWidth = cPublicVar.m_InValidValue
                    cPublicVar.m_frmGoogleMapHeight = cPublicVar.m_InValidValue
                    cPublicVar.m_frmGoogleMapLeft = cPublicVar.m_InValidValue
                    cPublicVar.m_frmGoogleMapTop = cPublicVar.m_InValidValue
                    '2020/10/25  V1.58

                    cPublicVar.m_frmMarkerSettingLeft = cPublicVar.m_InValidValue
                    cPublicVar.m_frmMarkerSettingTop = cPublicVar.m_InValidValue

                    m_OldDensiMapKind = EnumMapKind.MM_Std             ' 2022/06/25  V2.13-5
                    m_DegUnit = EnumDegUnit.MM_DMS
                End If
                'リアルパスノードがあるのに、ドライブが無い場合はツリービューの選択補正は行わない。 Ver1.30
                'リアルパスノードがあるのに、フォルダが無い場合はツリービューの選択補正は行わない。 Ver1.30
                '      When no D drive available,　Ver1.30
                '      D drive's folder can, t find and Program abnormal end on the following second boot-up Ver1.30
                If m_TreeViewRealNodePath <> String.Empty Then
                    ' A saved real path that is not a WPD path must still exist as a folder.
                    ' Otherwise the selection falls back to the My Computer virtual path. WPD
                    ' paths skip the existence check.
                    If mWPD.IsWPD(m_TreeViewRealNodePath) = False Then
                        If My.Computer.FileSystem.DirectoryExists(m_TreeViewRealNodePath) = False Then
                            m_TreeViewLastSelectedVirtualPath = InitialVirtualPath
                            m_TreeViewRealNodePath = String.Empty
                        End If
                    End If
                    ' A path starting with ::{ is a shell namespace parsing name (a CLSID item)
                    ' rather than a folder, so it is discarded in the same way.
                    If m_TreeViewRealNodePath.StartsWith("::{") Then      'form's treeview's real node not selected, then begining of node path become an invalid folder path
                        m_TreeViewLastSelectedVirtualPath = InitialVirtualPath
                        m_TreeViewRealNodePath = String.Empty
                    End If
                End If

                ' An empty virtual path is replaced with the My Computer path, and the real path
                ' is cleared with it.
                If m_TreeViewLastSelectedVirtualPath = String.Empty Then        'Ver1.36 2014.11.5
                    '     仮想パスがないのに、リアルパスがあればツリービューの選択を補正する。 Ver1.30
                    m_TreeViewLastSelectedVirtualPath = InitialVirtualPath
                    m_TreeViewRealNodePath = String.Empty
                End If


                ' DirectoryExists returns False for both an empty and a missing path, so either
                ' case falls back to My Documents.
                If My.Computer.FileSystem.DirectoryExists(m_GPSFileOpenDirPath) = False Then       'mdification Ver1.21 2014.08.12
                    m_GPSFileOpenDirPath = strMyDocumentsPath
                End If

                If My.Computer.FileSystem.DirectoryExists(cGPXData.m_strGPXFolderPath) = False Then       'mdification Ver1.21 2014.08.12
                    cGPXData.m_strGPXFolderPath = strMyDocumentsPath
                End If

            Catch ex As Exception

                ' Any exception while parsing lands here, such as too few lines or text that CBool
                ' cannot convert. The listed fields are reset to defaults, overwriting any values
                ' already read from the file.
                m_GPSFileOpenDirPath = strMyDocumentsPath
                cPublicVar.m_TreeViewLastSelectedVirtualPath = InitialVirtualPath
                cPublicVar.m_TreeViewRealNodePath = String.Empty
                CatalogFileValidTimeIndex = 2     'とりあえず２分にしておく modification 2014/05/30
                CatalogFileValidTimeIndex = 2     'とりあえず２分にしておく modification 2014/05/30
                m_FlagSplit2Panel2Minimized = False
                m_FlagUseExifPic = False

                Call SetWindowPos()
                Call SetImageView2WindowPos()
                m_ImageViewExifShow = False
                m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size2
                m_FlagDrawOuterLine = False
                m_RGBOuterColor = RGB(255, 0, 0)              '2014/06/11 V1.16
                m_MarkerKind = EnumMarkerKind.MM_Marker              '2.14/06/11 V1.16
                m_UDValue = 0             '2014/06/26
                m_SplitterDistance = InitialSpliterWidth
                ' Recomputed because m_UDValue has just been reset to 0.
                Call SetInitialThumbNailSize()
                ' m_MapType may still hold a value read before the exception, so it is passed
                ' through IsMapTypeValid rather than reset.
                m_MapType = cPublicVar.IsMapTypeValid(m_MapType)      '2014/06/29  Ver1.18
                m_FlagGoogleMapSplit1Panel1Minimized = False     '2014/08/04  V1.19
                m_FlagDirection = True              ' 2020/12/14  V2.05-4
                m_FlagMarkerLargeSize = True   '2014/08/20 V1.32
                m_MarkerStringKind = EnumMarkerStringKind.MM_Number       '2014/08/20 V1.33
                m_ThumbNailSizeIndex = 0       '2014/09/21 V1.35
                m_ListFavoriteHeight = 120              ' 2019.06.26
                m_FlagFavoriteOnOff = True

                m_frmGoogleMapWindowState = FormWindowState.Normal
                m_frmGoogleMapWidth = m_InValidValue
                m_frmGoogleMapHeight = m_InValidValue
                m_frmGoogleMapLeft = m_InValidValue
                m_frmGoogleMapTop = m_InValidValue
                '2020/10/25  V1.58
                m_frmMarkerSettingLeft = m_InValidValue
                m_frmMarkerSettingTop = m_InValidValue
                m_TrackKind = EnumTrackKind.MM_GPSLIne         '2020/12/02  V2.05-4
                m_FlagGPSLineShow = False              '2020/12/02  V2.05-4
                m_FlagMarkerShow = True
                m_FlagGPSLineBringToFront = False
                m_FlagInfoWindowShow = True                                          '2020/12/02  V2.05-4
                m_FlagGPXLineBringToFront = False               '2020/12/02  V2.05-4
                m_SortMethodType = EnumSortMethod.mm_SortbyPictureDate           '2020/12/15  Ver2.06
                m_FlagCenterCrossLineShow = True        '2020/12/08  2.05-4  
                m_FileNameBackColor = EnumFilenameBackColor.MM_White
                m_FlagShowExtention = True
                m_OldDensiMapKind = EnumMapKind.MM_Std
                m_DegUnit = EnumDegUnit.MM_DMS
                SetfrmGPSAddWindowPos()
            End Try
        Else
            ' With no Map.ini, essentially the same defaults as in the Catch are applied directly.
            m_GPSFileOpenDirPath = strMyDocumentsPath
            cPublicVar.m_TreeViewLastSelectedVirtualPath = InitialVirtualPath
            cPublicVar.m_TreeViewRealNodePath = String.Empty
            CatalogFileValidTimeIndex = 2     'とりあえず２分にしておく modification 2014/05/30
            CatalogFileValidTimeIndex = 2     'とりあえず２分にしておく modification 2014/05/30
            m_FlagUseExifPic = False

            Call SetWindowPos()
            Call SetImageView2WindowPos()
            m_ImageViewExifShow = False
            m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size2
            m_FlagDrawOuterLine = False
            m_RGBOuterColor = RGB(255, 0, 0)              '2014/06/11 V1.16
            m_MarkerKind = EnumMarkerKind.MM_Marker              '2.14/06/11 V1.16
            m_SplitterDistance = InitialSpliterWidth
            m_UDValue = 0             '2014/06/26
            m_MapType = cPublicVar.IsMapTypeValid(m_MapType)      '2014/06/29  Ver1.18
            m_FlagGoogleMapSplit1Panel1Minimized = False     '2014/08/04  V1.19
            m_FlagDirection = True                                   ' 2020/12/14  V2.05-4
            m_FlagMarkerLargeSize = True   '2014/08/20 V1.32
            m_MarkerStringKind = EnumMarkerStringKind.MM_Number       '2014/08/20 V1.33
            m_ThumbNailSizeIndex = 0       '2014/09/21 V1.35
            m_ListFavoriteHeight = 120              ' 2019.06.26
            mDrawPicture.m_FlagFavoriteOnOff = True

            cPublicVar.m_frmGoogleMapWindowState = FormWindowState.Normal
            cPublicVar.m_frmGoogleMapWidth = cPublicVar.m_InValidValue
            cPublicVar.m_frmGoogleMapHeight = cPublicVar.m_InValidValue
            cPublicVar.m_frmGoogleMapLeft = cPublicVar.m_InValidValue
            cPublicVar.m_frmGoogleMapTop = cPublicVar.m_InValidValue

            '2020/10/25  V1.58

            cPublicVar.m_frmMarkerSettingLeft = cPublicVar.m_InValidValue
            cPublicVar.m_frmMarkerSettingTop = cPublicVar.m_InValidValue
            '2014/05/27
            m_FileNameBackColor = EnumFilenameBackColor.MM_White
            m_FlagShowExtention = True
            m_OldDensiMapKind = EnumMapKind.MM_Std
            m_DegUnit = EnumDegUnit.MM_DMS

            SetfrmGPSAddWindowPos()
        End If

        With PicPanel.CreateGraphics()
            ' The DPI comes from a temporary Graphics for PicPanel, which is disposed at the end
            ' of the With block.
            m_DPIX = .DpiX                      '2021.08.21  V2.11-4
            m_DPIY = .DpiY
            ' A point is 1/72 inch, so at 96 dpi one point is 96 / 72 = 1.333 pixels.
            CPointToPixelY = m_DPIY / 72                             '2021/02/28  V2.09-3
            ' Millimetres per point: 25.4 / 72 = 0.35277778.
            CpointToMill = 0.35277778                       '2021/02/28  V2.09-3
            .Dispose()
        End With
        '23.06.21-4
        m_FlagBootFromPhotomaster = False
        ' Runs before the boot check, so the deletion also happens on the path where the form
        ' closes itself.
        DeleteGoogle_EarthImageFile()           ' Google Earth用イメージファイルをDeleteする
        If IsBootFromPhotomaster() = True Then
            m_FlagBootFromPhotomaster = True
            ' Close is requested from inside Load, and m_FlagBootFromPhotomaster then makes the
            ' rest of this handler skip all layout and display.
            Call Me.Close()     ' フォームのフォームLoadから再びForm_LoadイベントをコールするとForm_Loadのイベントが実行されてしまうため
        End If
        If m_FlagBootFromPhotomaster = False Then
            Call CatalogFileCreationTimeCheck()           '画像活性化時の処理  V2.09-3 2021/03/08

            ' If the saved main-window rectangle fails IsLocationValid, the window is maximized
            ' and SetfrmMainWindowPos supplies default bounds.
            If IsLocationValid(m_frmMainLeft, m_frmMainTop, m_frmMainWidth, m_frmMainHeight, m_frmMainWindowState) = False Then
                m_frmMainWindowState = FormWindowState.Maximized
                SetfrmMainWindowPos()
            End If
            ' Bounds are set before WindowState, so the bounds are already in place when the saved
            ' state, which may be maximized, is applied.
            Me.SetBounds(m_frmMainLeft, m_frmMainTop, m_frmMainWidth, m_frmMainHeight)       'Ver1.10 2014.03.03
            Me.WindowState = m_frmMainWindowState

            ' Clamps the saved map kind to the enum range MM_Std through MM_deg_min, because
            ' Val-based parsing can produce any number.
            If m_OldDensiMapKind < EnumMapKind.MM_Std Or m_OldDensiMapKind > EnumMapKind.MM_deg_min Then     '2021.04.20 V2.13-5
                '2020/12/10  V2.05-4
                m_OldDensiMapKind = EnumMapKind.MM_Std
            End If

            ' The menu and the two tool strips are stacked from the top, with ToolStrip2 above
            ' ToolStrip1.
            MenuStrip1.Top = 0
            ToolStrip2.Top = MenuStrip1.Height
            ToolStrip1.Top = MenuStrip1.Height + ToolStrip2.Height

            ComboBox.Width = ToolStrip2.Width - 100

            ' Split1 fills the space between the strips and the status bar. With strip heights of
            ' 24, 25 and 25, it starts at y = 74, and its height is the client height minus the
            ' status strip minus 74.
            Split1.SetBounds(0, MenuStrip1.Height + ToolStrip1.Height + ToolStrip2.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - StatusStrip1.Height - MenuStrip1.Height - ToolStrip1.Height - ToolStrip2.Height) 'Ver1.31 2014/08/11
            ' FlagSplitter2 is True only while Split2's splitter is positioned here.
            FlagSplitter2 = True
            If m_FlagSplit2Panel2Minimized = True Then
                ' When minimized, Panel2 is left only 32 pixels wide.
                Split2.SplitterDistance = Split2.ClientRectangle.Width - 32
            Else
                If Split2Panel2Width = -1 Then
                    Split2.SplitterDistance = Split2.ClientRectangle.Width - 32
                Else
                    ' Example: a Split1.Panel2 width of 900 with Split2Panel2Width 250 puts the
                    ' splitter at 650.
                    Split2.SplitterDistance = Split1.Panel2.ClientRectangle.Width - Split2Panel2Width
                End If
            End If

            SetUseExifPicMenuChecked()
            MenuStrip1.Refresh()
            ToolStrip2.Refresh()
            ToolStrip1.Refresh()
            FlagSplitter2 = False       'No use in the Ver1.14  2014/06/09
            cPublicVar.ReadFavoriteFolderFile()                    ' 2019.06.27
            cGPXData.SetPinMarkerNameArray()
            ' The check box and Tv1.ShowPicNum both mirror the saved flag.
            CheckShowPicNum.Checked = m_FlagShowPicNumOnOff

            ' The caption names the action the next click performs, so it states the opposite of
            ' the current setting.
            If m_FlagShowPicNumOnOff = True Then
                CheckShowPicNum.Text = "画像枚数を非表示にする"       '2024.07.29
                Tv1.ShowPicNum = True
            Else
                CheckShowPicNum.Text = "画像枚数を表示する"
                Tv1.ShowPicNum = False
            End If

            RGBGrayColor = RGB(129, 129, 129)
            ' The saved splitter must leave at least MaxStep pixels on each side of Split1. In a
            ' Split1 1000 pixels wide it must lie between MaxStep and 1000 - MaxStep, and
            ' otherwise 200 is used.
            If m_SplitterDistance < MaxStep Or m_SplitterDistance > Split1.ClientRectangle.Width - MaxStep Then          '2024.03.03 V2.17-3
                m_SplitterDistance = 200                'Adding 2023.08.05 V2.17-3
            End If
            Split1.SplitterDistance = m_SplitterDistance

            'V2.07-1
            '表示サイズの変更等
            ArrangeScreen()
            ' These are revealed only after ArrangeScreen has sized the controls.
            Split1.Visible = True
            MenuStrip1.Visible = True
            Tv1.Visible = True

            Tv1.Refresh()
            ' The tree is refreshed, brought to the front and refreshed again, so it repaints in
            ' its new z-order.
            Tv1.BringToFront()
            Tv1.Refresh()

            MakeNoImagehBitmap()
            btnBreak.Visible = False
            ' The form becomes visible only now that the layout is complete.
            Me.Visible = True
            Me.Refresh()
        End If


    End Sub

End Class
