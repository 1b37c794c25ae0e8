''' <summary>
''' Shared helpers for a picture viewer: Win32, shell and native-decoder declarations,
''' application-wide fields, and routines that load image files into GDI bitmap handles, draw on
''' them, resolve shell paths and PIDLs, and fill list views with Exif data. DrawPic is the loading
''' entry point. It dispatches on the upper-cased extension to the native decoders or to
''' System.Drawing, and the System.Drawing route runs through GethBitmapFromVBNET and
''' GetDrawPichBitmap into DIB sections built by Get24bpphBitmap, Get8bpphBitmap or
''' GetWithPalletBitmap. ExifDataShow sends JPEG files to the native text reader and HEIC, HEIF and
''' WebP files to an ImageMagick-based reader. Most path helpers read the shared
''' strPathSeparatorChar and strTVPathSeparatorChar fields, and the GDI helpers borrow a device
''' context from frmMain.PicPanel, so both must be ready before these routines run.
''' </summary>
Module mDrawPicture
#Region "WINAPI定数"
    ''' <summary>
    ''' Special hWndInsertAfter values for SetWindowPos: -1 puts a window above every non-topmost
    ''' window and keeps it there, -2 removes that topmost state, and 0 moves it to the top of its
    ''' current band without changing the state.
    ''' </summary>
    Public Const HWND_TOPMOST As Integer = -1
    Public Const HWND_TOP As Integer = 0
    Public Const HWND_NOTOPMOST As Integer = -2
    ''' <summary>
    ''' A window receiving this message gets, in lParam, the address of a COPYDATASTRUCT (declared
    ''' further down) whose lpData points at cbData bytes sent by the other process.
    ''' </summary>
    Public Const WM_COPYDATA As Integer = &H4A

    ''' <summary>
    ''' Usage codes for CreateDIBSection. The 24-bit helpers pass DIB_RGB_COLORS, while the palette
    ''' helpers pass DIB_PAL_COLORS and then load real RGB entries into the colour table themselves
    ''' with SetDIBColorTable.
    ''' </summary>
    Public Const DIB_PAL_COLORS As Short = 1            '   color table in cursors
    Public Const DIB_RGB_COLORS As Short = 0            '    color table in RGBs

    ''' <summary>
    ''' Decimal form of &amp;HCC0020, the raster operation that BitBlt and StretchBlt use throughout
    ''' this module to copy source pixels to the destination unchanged.
    ''' </summary>
    Public Const SRCCOPY As Integer = 13369376          ' (DWORD) dest = source
    Public Const STRETCH_DELETESCANS As Short = 3       '高品質
    ''' <summary>
    ''' GethBitmapEx and CopyhBitmap select STRETCH_HALFTONE. Win32 requires the brush origin to be
    ''' reset after choosing this mode, which is why those calls are always followed by
    ''' SetBrushOrgEx(dc, 0, 0, 0).
    ''' </summary>
    Public Const STRETCH_HALFTONE As Short = 4          '品質重視
    '定数宣言に追加。
    Public Const SWP_NOMOVE = 2      '移動禁止
    ''' <summary>
    ''' The SWP flags are single bits and combine with Or. For example SWP_NOMOVE Or SWP_NOSIZE = 3
    ''' lets SetWindowPos change only the z-order and keep position and size.
    ''' </summary>
    Public Const SWP_NOSIZE = 1      '大きさ変更禁止
    Public Const SWP_NOACTIVATE = &H10   'アクティブにしない
    Public Const SWP_NOZORDER = &H4  'Ｚオーダーそのまま
    '追加。
    '枠線の形式
    Public Const PS_SOLID = 0   '実線

    '枠線の種類（XPスタイル）
    Public Const BDR_RAISEDINNER = &H4       ' 3D 凸型押し出し
    Public Const BDR_RAISEDOUTER = &H1       ' 3D 凸型押し出し
    Public Const BDR_SUNKENINNER = &H8       ' 3D 凹型刻み
    Public Const BDR_SUNKENOUTER = &H2       ' 3D 凹型刻み
    ''' <summary>
    ''' The combined edges are Or-ed border bits from the lines above: EDGE_ETCHED = 2 Or 4 = 6
    ''' (sunken outer, raised inner), EDGE_RAISED = 1 Or 4 = 5, and EDGE_SUNKEN = 2 Or 8 = 10.
    ''' </summary>
    Public Const EDGE_ETCHED = 6             ' Etched  edge
    Public Const EDGE_RAISED = 5             ' Raised edge
    Public Const EDGE_SUNKEN = 10            ' Sunken edge

    '枠線の位置
    Public Const BF_BOTTOM = &H8    ' 下
    Public Const BF_LEFT = &H1      ' 左
    Public Const BF_RIGHT = &H4     ' 右
    Public Const BF_TOP = &H2       ' 上
    ''' <summary>
    ''' BF_RECT is the four side bits together: 1 + 2 + 4 + 8 = &amp;HF, so DrawEdge draws all four
    ''' sides.
    ''' </summary>
    Public Const BF_RECT = &HF      ' 全周

    Public Const WHITENESS As Integer = &HFF0062
    Public Const PATCOPY As Integer = &HF00021          ' (DWORD) dest = pattern

    ''' <summary>
    ''' With DT_CALCRECT, DrawTextExLong measures instead of drawing, and writes the size the text
    ''' needs back into the RECTEx passed by reference.
    ''' </summary>
    Public Const DT_CALCRECT As Short = &H400        '矩形を取得
    Public Const DT_CENTER As Short = &H1            '中央揃え
    Public Const DT_LEFT As Short = &H0              '左揃え
    Public Const DT_VCENTER As Integer = &H4         '垂直方向中央揃え

    Public Const DEFAULT_PITCH As Integer = 0
    Public Const DEFAULT_CHARSET As Integer = 1
    Public Const DEFAULT_QUALITY As Integer = 0
    Public Const FW_NORMAL As Integer = 400
    Public Const FW_BOLD As Integer = 700

    ''' <summary>
    ''' Background modes for SetBkMode. With TRANSPARENT, text leaves the pixels behind it
    ''' unpainted; with OPAQUE, the text cell is filled with the colour set by SetBkColor.
    ''' </summary>
    Public Const OPAQUE As Integer = 2
    Public Const TRANSPARENT As Integer = 1


    ''' <summary>
    ''' Return values of WaitForSingleObject and MsgWaitForMultipleObjects: WAIT_OBJECT_0 plus an
    ''' index means that handle was signalled, and WAIT_TIMEOUT means the wait time ran out first.
    ''' </summary>
    Public Const WAIT_TIMEOUT As Long = &H102S
    Public Const WAIT_OBJECT_0 As Long = &H0S
    Public Const INFINITE As Integer = &HFFFF
    Public Const ERROR_ALREADY_EXISTS As Long = &HB7S
    Private Const QS_HOTKEY As Long = &H80S
    Private Const QS_KEY As Long = &H1S
    Private Const QS_MOUSEBUTTON As Long = &H4S
    Private Const QS_MOUSEMOVE As Long = &H2S
    Private Const QS_PAINT As Long = &H20S
    Private Const QS_POSTMESSAGE As Long = &H8S
    Private Const QS_SENDMESSAGE As Long = &H40S
    Private Const QS_TIMER As Long = &H10S
    Private Const QS_MOUSE As Long = (QS_MOUSEMOVE + QS_MOUSEBUTTON)


    ''' <summary>
    ''' Wake mask for MsgWaitForMultipleObjects. The eight input bits add up to &amp;H40 + &amp;H20
    ''' + &amp;H10 + &amp;H8 + &amp;H4 + &amp;H1 + &amp;H80 + &amp;H2 = &amp;HFF, so any queued
    ''' input ends the wait; QS_MOUSE (= 6) is already covered by its two parts.
    ''' </summary>
    Public Const QS_ALLINPUT As Long = (QS_SENDMESSAGE + QS_PAINT + QS_TIMER + QS_POSTMESSAGE + QS_MOUSEBUTTON + QS_KEY + QS_HOTKEY + QS_MOUSEMOVE)


    ''' <summary>
    ''' Operation codes for SHFILEOPSTRUCT.wFunc; Del_Fold uses FO_DELETE.
    ''' </summary>
    Public Const FO_DELETE As Integer = 3
    Public Const FO_COPY As Short = 2
    Public Const FO_MOVE As Short = 1
    Public Const FO_RENAME As Short = 4

    ''' <summary>
    ''' Del_Fold adds these flags instead of Or-ing them. This gives the same value because each
    ''' flag is a distinct bit: FOF_ALLOWUNDO + FOF_SILENT = &amp;H44, and adding FOF_NOCONFIRMATION
    ''' gives &amp;H54.
    ''' </summary>
    Public Const FOF_ALLOWUNDO As Integer = &H40            ' [Win95] don't nuke the user
    Public Const FOF_NOCONFIRMATION As Integer = &H10       ' [Win95] don't ask for user's confirmation
    Public Const FOF_NOERRORUI As Integer = &H400           ' [Win95] don't put up error UI
    Public Const FOF_MULTIDESTFILES As Integer = &H1        ' The pTo member specifies multiple destination files (one for each source file)
    Public Const FOF_SILENT As Integer = &H4                ' Do not display a progress dialog box
    Public Const FOF_SIMPLEPROGRESS As Integer = &H100      ' Displays a progress dialog box but does not show the file names

    ''' <summary>
    ''' Index values for GetSystemMetrics, each selecting one screen or window dimension in pixels.
    ''' </summary>
    Public Const SM_CXSCREEN As Integer = 0             ' 画面の幅（ピクセル数）
    Public Const SM_CYSCREEN As Integer = 1             ' 画面の高さ（ピクセル数）
    Public Const SM_CXFULLSCREEN As Integer = 16        ' フルスクリーンの幅（ピクセル数）
    Public Const SM_CYFULLSCREEN As Integer = 17        ' フルスクリーンの高さ（ピクセル数）
    Public Const SM_CXEDGE As Integer = 45
    Public Const SM_CYEDGE As Integer = 46
    Public Const SM_CYCAPTION As Long = 4
    Public Const SM_CXFRAME As Integer = 32
    Public Const SM_CXVSCROLL As Integer = 2
    Public Const SM_CXICON As Integer = 11
    Public Const SM_CYICON As Integer = 12
    Public Const SM_CXCURSOR As Integer = 13
    Public Const SM_CYCURSOR As Integer = 14

    Public Const MB_ICONEXCLAMATION As Integer = 48
    Public Const MB_ICONASTERISK As Integer = 64

    ''' <summary>
    ''' Adding WM_REFLECT to WM_NOTIFY gives &amp;H204E, the message number under which a WinForms
    ''' control receives a notification that its parent reflected back, such as NM_CUSTOMDRAW (-12).
    ''' </summary>
    Public Const WM_REFLECT As Integer = &H2000
    Public Const NM_FIRST As Integer = 0
    Public Const NM_CUSTOMDRAW As Integer = (NM_FIRST - 12)
    Public Const WM_NOTIFY As Integer = &H4E
    ''' <summary>
    ''' Draw-stage codes are bit sets: CDDS_ITEMPREPAINT = CDDS_ITEM Or CDDS_PREPAINT = &amp;H10001,
    ''' and CDDS_ITEMPOSTPAINT is computed below as &amp;H10000 + 2 = &amp;H10002.
    ''' </summary>
    Public Const CDDS_ITEMPREPAINT As Integer = &H10001
    Public Const CDRF_NOTIFYSUBITEMDRAW As Integer = &H20
    Public Const CDDS_PREPAINT As Integer = 1
    Public Const CDDS_POSTPAINT As Integer = 2
    Public Const CDDS_ITEM As Integer = &H10000
    Public Const CDDS_ITEMPOSTPAINT As Integer = (CDDS_ITEM + CDDS_POSTPAINT)
    Public Const CDRF_NOTIFYPOSTPAINT As Integer = &H10
    ''' <summary>
    ''' Custom-draw return codes; CDRF_NOTIFYITEMDRAW and CDRF_NOTIFYSUBITEMDRAW share the value
    ''' &amp;H20.
    ''' </summary>
    Public Const CDRF_NOTIFYITEMDRAW As Integer = &H20
    Public Const CDRF_DODEFAULT As Integer = &H0
    Public Const CDRF_SKIPDEFAULT As Integer = &H4


#End Region


#Region "マネージAPI関連"
    Public PrintPageSelect As PageSelect
    Public emProgressBarFrom As ProgressBarFrom
    Public strPageRange As String      '印刷ページ範囲文字列
    Public GPSIdo() As Double
    Public GPSKeido() As Double
    Public GPSDirection() As Single
    Public DeskTopFolderName As String
    ''' <summary>
    ''' Both separators are read, never assigned, by the path helpers in this module. Their values
    ''' decide how tree paths and file paths are split and joined, and every helper compares them as
    ''' one-character strings.
    ''' </summary>
    Public strTVPathSeparatorChar As String   'TreeView上で使用する区切り文字
    Public strPathSeparatorChar As String     'パスで使用する区切り文字
    Public CatalogInfoCallFrom As CallFromWhere
    Public CatalogFileValidTimeIndex As Integer
    Public SelectedTotalNum As Integer
    Public PicNumStorage() As Integer
    Public mstrPath As String
    ''' <summary>
    ''' Module-wide text buffer used only by JPEGExifDataShow. It is sized for each native call and
    ''' reset to empty after each pass.
    ''' </summary>
    Private strExifInfo As String
    Public ReturnDialog As DialogResult
    Public strMyFile() As String
    Public FlagFolderSelectedByCode As Boolean
    Public m_FlagBootFromPhotomaster As Boolean
    Public GoogleMapWindowState As FormWindowState
    Public GoogleMapWidth As Integer
    Public GoogleMapHeight As Integer
    Public GoogleMapLeft As Integer
    Public GoogleMapTop As Integer
    Public PrinterDeviceName As String
    Public m_frmMainWindowState As FormWindowState
    Public m_frmMainLeft As Integer
    Public m_frmMainTop As Integer
    Public m_frmMainWidth As Integer
    Public m_frmMainHeight As Integer
    Public m_ImageViewWindowState1 As FormWindowState
    Public m_ImageViewLeft1 As Integer
    Public m_ImageViewTop1 As Integer
    Public m_ImageViewWidth1 As Integer
    Public m_ImageViewHeight1 As Integer
    Public m_ImageViewWindowState2 As FormWindowState
    Public m_ImageViewLeft2 As Integer
    Public m_ImageViewTop2 As Integer
    Public m_ImageViewWidth2 As Integer
    Public m_ImageViewHeight2 As Integer
    Public m_frmExifShowWindowState As FormWindowState
    Public m_frmExifShowWidth As Integer
    Public m_frmExifShowHeight As Integer
    Public m_frmExifShowLeft As Integer
    Public m_frmExifShowTop As Integer
    Public m_ImageViewExifShow As Boolean
    Public m_FavoriteintKen As Integer
    Public m_FavoriteRealPath() As String
    Public m_FavoriteVirtualPath() As String
    Public m_FavoriteRegName() As String
    Public m_FlagFavoriteOnOff As Boolean
    Public m_ReturnDialog As DialogResult
    ''' <summary>
    ''' Edit-control messages for SendMessageInt: EM_GETSEL returns the selection range,
    ''' EM_LINEINDEX the character index where a line starts, and EM_LINELENGTH the length of the
    ''' line containing a given character index.
    ''' </summary>
    Public Const EM_LINEINDEX As Short = 187
    Public Const EM_LINELENGTH As Short = 193
    Public Const EM_GETSEL As Short = 176
    Public m_strNodePath As String
    Public FlagRecycleBin As Boolean = False
    ''' <summary>
    ''' Members take the implicit values 0, 1 and 2 in the order written.
    ''' </summary>
    Public Enum PageSelect
        MM_AllPage
        MM_ShownPage
        MM_IndicatedPage
    End Enum
    Public Enum CallFromWhere
        From_Thumbnail = 0
        From_Catalogtable = 1
    End Enum
#End Region

#Region "プログレスバーの表示元"
    Public Enum ProgressBarFrom
        MM_PrintPreview
        MM_GPSSearch
        MM_MakeMapThumbNail
        MM_PicCopy
    End Enum
#End Region

    '共有関数定義

#If WINDOWS_DLL Then
    ''' <summary>
    ''' This declaration and those in the later WINDOWS_DLL blocks exist only when that compile
    ''' constant is defined.
    ''' </summary>
    Declare Function IsIDOKEIDOInfoExists Lib "View2.dll" Alias "HasExifIDOKEIDO" (ByVal FileSTR As String) As Integer
    Declare Function GetGPSIDOKEIDO Lib "View2.dll" Alias "GetGPSIDOKEIDOInfomation" (ByVal lpFileName As String, ByRef strIDOKEIDO As String) As Integer
    ''' <summary>
    ''' DrawPic passes the requested drawing size PicW × PicH and receives the handle, the picture
    ''' size bW × bH, bitCount and the Exif Orientation value; a return value other than 0 makes
    ''' DrawPic fall back to System.Drawing.
    ''' </summary>
    Declare Function JPGPictureDraw Lib "View2.dll" Alias "JPEGGetPicture" (ByVal FileSTR As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal flags As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer, ByRef Orientation As Integer) As Integer
    Declare Function GetTimeInfo Lib "View2.dll" Alias "GetPicTimeInfo" (ByVal FileSTR As String, ByRef strTimeInfo As String) As Integer

    '写真ファイルの整理＆写真データ選択項目　20110112UP 開始
    Declare Function PointerOfIShellFolder Lib "View2.dll" (ByVal isf As ShellDll.IShellFolder) As Integer
    ''' <summary>
    ''' GetPIDLNames uses PointerOfInteger to obtain the starting value of relPidl from its local
    ''' attribs.
    ''' </summary>
    Declare Function PointerOfInteger Lib "View2.dll" (ByRef intVal As Integer) As Integer
    Declare Function PointerOfByte Lib "View2.dll" (ByRef intVal As Byte) As Integer
    '写真ファイルの整理＆写真データ選択項目　20110112UP 終了

    Declare Function JPGInfo Lib "View2.dll" Alias "GetPicInfo" (ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As PictureInfo) As Integer
#End If
    ''' <summary>
    ''' Pack:=1 places the fields with no gaps: the four Integers at offsets 0, 4, 8 and 12, the
    ''' four Shorts at 16, 18, 20 and 22, and hInfo at 24. That ends at 28 bytes, and Size:=32 pads
    ''' the marshalled block to 32.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1, Size:=32)> _
    Structure PictureInfo
        Dim left_Renamed As Integer                                       ' 4バイト
        Dim top As Integer          ' 4バイト
        Dim width As Integer        ' 4バイト
        Dim height As Integer       ' 4バイト
        Dim x_dencity As Short      ' 2バイト
        Dim y_dencity As Short      ' 2バイト
        Dim colorDepth As Short     ' 2バイト
        Dim quality As Short        ' 2バイト true color などの情報
        Dim hInfo As Integer        ' 4バイト
    End Structure                   '全部で28バイト なんだけどAPI側が32バイト
#If WINDOWS_DLL Then
    ''' <summary>
    ''' JPEGExifDataShow calls this twice: first with Nothing to learn the text size, then with a
    ''' buffer of that many null characters plus 100.
    ''' </summary>
    Declare Function GetExifInfo Lib "View2.dll" Alias "GetExifInfomation" (ByVal FileSTR As String, ByRef strExif As String) As Integer
    Declare Function GetJPEGFileInfo Lib "View2.dll" Alias "GetJPEGFileInfomation" (ByVal FileSTR As String, ByRef strJPEGFile As String) As Integer

    'カタログファイル関数
    Declare Function ReadOpenCatalogFile Lib "View2.dll" (ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
    ''' <summary>
    ''' DeleteCatalogThumbNail and CatalogFileReWrite below take the catalog file path directly,
    ''' while GetCatalogThumbNail takes only a file name.
    ''' </summary>
    Declare Function CatalogFileUnMap Lib "View2.dll" () As Integer
    Declare Function GetCatalogThumbNail Lib "View2.dll" (ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef biCount As Integer) As Integer
    Declare Function DeleteCatalogThumbNail Lib "View2.dll" (ByVal lpFileName As String, ByVal CatalogFilePath As String) As Integer

    ''' <summary>
    ''' The native side calls lpCatalogCallback once per catalog entry; CatalogCallBack below has
    ''' the matching signature. Under P/Invoke rules the delegate must stay referenced by the caller
    ''' until GetCatalogInfo returns.
    ''' </summary>
    Declare Function GetCatalogInfo Lib "View2.dll" (ByVal buf As String, ByVal lpCatalogCallback As CatalogCallBackDelegate) As Integer
#End If
    ''' <summary>
    ''' The file name and date arrive as native string addresses typed as Integer; CatalogCallBack
    ''' turns them into text with GetVBString.
    ''' </summary>
    Public Delegate Function CatalogCallBackDelegate(ByVal lpstrFileName As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal bitCount As Integer, ByVal lpstrDate As Integer, ByVal nSize As Integer) As Integer
#If WINDOWS_DLL Then
    Declare Function CatalogFileReWrite Lib "View2.dll" (ByVal CatalogFilePath As String, ByVal strFolderPath As String) As Integer
    Declare Function GetCatalogThumbInfo Lib "View2.dll" (ByVal CatalogFilePath As String, ByRef ThumbNum As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
    ''' <summary>
    ''' Wrapped by SaveCatalogThumbnail, which calls it only for names accepted by
    ''' cCheckShiftJIF.CheckShiftJIS.
    ''' </summary>
    Declare Function SaveThumbnail Lib "View2.dll" (ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
    Declare Function WriteOpenCatalogFile Lib "View2.dll" (ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByRef Handle As Integer) As Integer
    Declare Function WriteCloseCatalogFile Lib "View2.dll" (ByVal Handle As Integer) As Integer
    Declare Function SaveForAppendThumbnail Lib "View2.dll" (ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer

    'その他の関数宣言
    Declare Function SaveBmpAsJpeg Lib "View2.dll" (ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal pszCopyFileName As String, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean, ByVal FlagSaveExif As Boolean, ByVal FlagThumbnail As Boolean, ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal Progression As Integer) As Integer
    ''' <summary>
    ''' These two entry points come from a second native library; FreePallet takes the lpPallet
    ''' address returned by GetBppPallet.
    ''' </summary>
    Declare Function GetBppPallet Lib "albumtif.dll" (ByVal hBitmap As Integer, ByRef bitCount As Integer, ByRef FlagColor As Boolean, ByRef lpPallet As Integer) As Integer
    Declare Function FreePallet Lib "albumtif.dll" (ByVal lpPallet As Integer) As Integer
    '追加32bit化(2013/01/08)
    Declare Function IsExifThumbnailExist Lib "View2.dll" (ByVal FileSTR As String) As Boolean
    Declare Function AddExifThumbnail Lib "View2.dll" (ByVal SrcFileSTR As String, ByVal DestFileSTR As String, ByVal ThumbnailFileSTR As String) As Boolean
    Declare Function RemoveExifThumbnail Lib "View2.dll" (ByVal SrcFileSTR As String, ByVal DestFileSTR As String) As Boolean
    Declare Function SaveJpeg Lib "View2.dll" (ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal Quality As Integer, ByVal SubSampling As cPublicVar.EnumSubSampling) As Integer
    Declare Function GetVer8LicenseVersion Lib "View2.dll" (ByVal srcPassWord As String, ByRef tmpLicenseVersion As cPublicVar.EnumLicenseVersion) As Boolean
    ''' <summary>
    ''' The ANSI entry point writes the folder path into a String passed by reference;
    ''' GetMyDocumentsFolderPath supplies a 520-character null-filled buffer and cuts the result at
    ''' the first null.
    ''' </summary>
    Declare Function SHGetSpecialFolderPath Lib "shell32" Alias "SHGetSpecialFolderPathA" (ByVal hwndOwner As Integer, ByRef lpszPath As String, ByVal nFolder As Integer, ByVal fCreate As Integer) As Integer
    Declare Function SetWindowPos Lib "user32" Alias "SetWindowPos" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Integer
#End If
#Region "Tiff操作関数"
#If WINDOWS_DLL Then
    ''' <summary>
    ''' DrawPic calls this with page -1 and flags 0, and treats a return value of 0 as success.
    ''' </summary>
    Declare Function MakeTiffhBitmap Lib "View3.dll" (ByVal FileName As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef bitCount As Integer, ByVal flags As Integer) As Integer
    ''' <summary>
    ''' Same GetObjectA entry point as GetObject further down, under a second name. It fills a
    ''' BitmapEx with the width, height and bit depth of a bitmap handle.
    ''' </summary>
    Declare Function GetBitmapObject Lib "gdi32" Alias "GetObjectA" (ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As BitmapEx) As Integer

    ''' <summary>
    ''' Get24bpphBitmap and Get8bpphBitmap pass the destination pixel address, the source Scan0
    ''' address, the row size in bytes and the row count.
    ''' </summary>
    Declare Function CopyMemoryUpSideDown Lib "View3.dll" (ByVal lpDest As Integer, ByVal lpSrc As Integer, ByVal length As Integer, ByVal height As Integer) As Integer
    Declare Function GetTiffPicInfo Lib "View3.dll" (ByVal FileName As String, ByRef Info As PictureInfo, ByVal page As Integer) As Integer
    ''' <summary>
    ''' CheckJPEGOrientation ignores the return value of the flips and keeps using the same handle.
    ''' It treats a non-zero return from the rotations as a new bitmap and 0 as failure.
    ''' </summary>
    Declare Function FlipHorizontal Lib "View3.dll" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
    Declare Function FlipVertical Lib "View3.dll" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
    Declare Function Rotate90 Lib "View3.dll" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
    Declare Function Rotate180 Lib "View3.dll" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
    Declare Function Rotate270 Lib "View3.dll" (ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
    Declare Function RotateAnyAngleEx Lib "View3.dll" Alias "RotateAnyAngle" (ByVal hBitmap As Integer, ByVal dAngle As Single, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
    Declare Function SaveAsTiff Lib "albumtif.dll" (ByVal FileName As String, ByVal hBitmap As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
#End If
#End Region

#Region "フォルダセレクト(ディレクトリーツリービュー)"

#If WINDOWS_DLL Then
    Declare Function SetTreeViewlParamAndImage Lib "View3.dll" (ByVal hWnd As Integer, ByVal hParent As Integer, ByRef hChild As Integer, ByVal pidlfq As IntPtr, ByVal pidlrel As IntPtr, ByVal FlaglParam As Boolean, ByVal FlagImage As Boolean) As Integer
#End If
#End Region

#Region "Exifへのデータ追加・削除"

#If WINDOWS_DLL Then
    Declare Function AddExifGPS Lib "View2.dll" (ByVal srcFileSTR As String, ByVal outFileSTR As String, ByRef gpsdata As cGPS.GPSDATA) As Integer
    Declare Function RemoveExif Lib "View2.dll" (ByVal srcFileSTR As String, ByVal outFileSTR As String, ByVal IFDType As cGPS.IFD_TYPE) As Integer
    Declare Function DeleteExifBuffer Lib "View2.dll" () As Boolean
    Declare Function HasExifGPSInfo Lib "View2.dll" (ByVal FileSTR As String) As Integer
    Declare Function SetExifBuffer Lib "View2.dll" () As Boolean
#End If
#End Region

#Region "表示選択項目追加(2013/01/08)"
    ''' <summary>
    ''' Field order matches a DIB colour-table entry (blue, green, red, reserved); Get8bpphBitmap
    ''' and GetWithPalletBitmap fill arrays of it for SetDIBColorTable.
    ''' </summary>
    Structure RGBQUAD
        Dim rgbBlue As Byte
        Dim rgbGreen As Byte
        Dim rgbRed As Byte
        Dim rgbReserved As Byte
    End Structure

#End Region

#Region "共通ダイアログ"

#Region "Win32 APIの定義"
#If WINDOWS_DLL Then
    ''' <summary>
    ''' Three overloads of RtlMoveMemory, chosen by argument types; GetWithPalletBitmap uses the
    ''' (Integer, IntPtr, Integer) form to copy locked pixel rows into a DIB.
    ''' </summary>
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As Integer, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal hpvDest As String, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As Integer, ByVal hpvSource As IntPtr, ByVal cbCopy As Integer)
    Public Declare Function GetParent Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function SHGetPathFromIDList Lib "shell32" Alias "SHGetPathFromIDList" (ByVal pidl As Integer, ByRef lpszPath As String) As Integer
    ''' <summary>
    ''' GetCommandLineW returns the address of the command-line text, not a String; lstrlenUnicode
    ''' and lstrcpyUnicode below take such addresses.
    ''' </summary>
    Public Declare Function GetCommandLine Lib "kernel32.dll" Alias "GetCommandLineW" () As Integer
    ''' <summary>
    ''' GetVBString uses lstrlenA and lstrcpyA to read an ANSI string from a native address.
    ''' </summary>
    Public Declare Function lstrlenA Lib "kernel32" (ByVal lpString As Integer) As Integer
    Public Declare Function lstrcpyA Lib "kernel32" (ByRef lpString1 As String, ByVal lpString2 As IntPtr) As Integer
    Public Declare Function lstrlenUnicode Lib "kernel32" Alias "lstrlenW" (ByVal lpString As Integer) As Integer
    Public Declare Function lstrcpyUnicode Lib "kernel32" Alias "lstrcpyW" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpString1 As String, ByVal lpString2 As IntPtr) As Integer

    '描画系関数
    Public Declare Function LineTo Lib "gdi32" (ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer) As Integer
    ''' <summary>
    ''' MoveToEx receives a Point by value here; DrawOuterLine passes an empty one because it does
    ''' not need the previous position.
    ''' </summary>
    Public Declare Function MoveToEx Lib "gdi32" (ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal lpPoint As Point) As Integer

    'ビットブロック転送系関数
    Public Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    ''' <summary>
    ''' GDI handles in these declarations are 32-bit Integers, and the drawing helpers store them in
    ''' Integer variables.
    ''' </summary>
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Public Declare Function SetStretchBltMode Lib "gdi32" (ByVal hdc As Integer, ByVal nStretchMode As Integer) As Integer
    Public Declare Function SetBrushOrgEx Lib "gdi32" (ByVal hdc As Integer, ByVal nXOrg As Integer, ByVal nYOrg As Integer, ByVal lppt As Integer) As Integer
    Public Declare Function DeleteDC Lib "gdi32" (ByVal hdc As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    Public Declare Function CreateDIBitmap Lib "gdi32" (ByVal hdc As Integer, ByVal lpInfoHeader As Integer, ByVal dwUsage As Integer, ByVal lpInitBits As Integer, ByVal lpInitInfo As Integer, ByVal wUsage As Integer) As Integer

    Public Declare Function StretchBlt Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByVal dwRop As Integer) As Integer

    '追加2013/01/08
    Public Declare Function GetObject Lib "gdi32" Alias "GetObjectA" (ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As BitmapEx) As Integer
    '追加2013/01/16
    Public Declare Function myRectangle Lib "gdi32" Alias "Rectangle" (ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
    Public Declare Function CreatePen Lib "GDI32" (ByVal fnPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
    ''' <summary>
    ''' ppvBits receives the address of the new DIB's pixel memory; the Get*hBitmap helpers copy
    ''' image rows into that address.
    ''' </summary>
    Public Declare Function CreateDIBSection Lib "gdi32.dll" (ByVal hdc As IntPtr, ByRef pbmi As BITMAPINFO, ByVal iUsage As Int32, ByRef ppvBits As Int32, ByVal hSection As Int32, ByVal dwOffset As Integer) As Int32
    '描画関数
    Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As Integer
    ''' <summary>
    ''' The same raster codes as StretchBlt apply; Convert24bitshBitmap and CopyhBitmap use BitBlt
    ''' with SRCCOPY for 1:1 copies between memory DCs.
    ''' </summary>
    Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer


    ''' <summary>
    ''' edge takes the EDGE_/BDR_ values and grfFlags the BF_ side bits declared at the top of the
    ''' module.
    ''' </summary>
    Public Declare Function DrawEdge Lib "user32" (ByVal hdc As Integer, ByRef qrc As RECTEx, ByVal edge As Integer, ByVal grfFlags As Integer) As Integer
    Public Declare Function PatBlt Lib "gdi32.dll" (ByVal hdc As Integer, ByVal nXLeft As Integer, ByVal nYLeft As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal dwRop As Integer) As Integer
    ''' <summary>
    ''' cchText of -1 tells DrawTextExW that the string is null-terminated; dwDTFormat takes the DT_
    ''' flags declared above.
    ''' </summary>
    Public Declare Function DrawTextExLong Lib "user32" Alias "DrawTextExW" (ByVal hdc As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpchText As String, ByVal cchText As Integer, ByRef lprc As RECTEx, ByVal dwDTFormat As Integer, ByVal lpDTParams As Integer) As Integer
    ''' <summary>
    ''' Weight takes FW_NORMAL or FW_BOLD, and CharSet, Quality and pitch take the DEFAULT_ values
    ''' declared above.
    ''' </summary>
    Public Declare Function CreateFont Lib "gdi32.dll" Alias "CreateFontW" (ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fwUnderline As Integer, ByVal fdwStrinkeOut As Integer, ByVal CharSet As Integer, ByVal OutputPrecision As Integer, ByVal ClipPrecision As Integer, ByVal Quality As Integer, ByVal fdwPitchAndFamily As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpszFace As String) As Integer
    Public Declare Function SetTextColor Lib "gdi32.dll" (ByVal hdc As Integer, ByVal crColor As Integer) As Integer
    Public Declare Function SetBkMode Lib "gdi32" (ByVal hdc As Integer, ByVal iBkMode As Integer) As Integer
    Public Declare Function SetBkColor Lib "gdi32" (ByVal hdc As Integer, ByVal crColor As Integer) As Integer

    Public Declare Function SetMapMode Lib "gdi32" (ByVal hdc As Integer, ByVal nMapMode As Integer) As Integer
#End If
    Public Enum MMETRIC
        MM_TWIPS = 0
        MM_TEXT = 1
        MM_HIMETRIC = 3
        MM_LOMETRIC = 2
        MM_LOENGLISH = 4
        MM_ISOTROPIC = 7
        MM_HIENGLISH = 5
        MM_ANISOTROPIC = 8
        MM_ADLIB = 9
    End Enum

    'タイマー
#If WINDOWS_DLL Then
    ''' <summary>
    ''' Waitable-timer functions. SetWaitableTimer takes its due time as a FILETIME (declared
    ''' below), and a negative value means a time relative to now.
    ''' </summary>
    Public Declare Function CreateWaitableTimer Lib "kernel32" Alias "CreateWaitableTimerA" (ByVal lpSemaphoreAttributes As Integer, ByVal bManualReset As Integer, ByVal lpName As String) As Integer
    Public Declare Function OpenWaitableTimer Lib "kernel32" Alias "OpenWaitableTimerA" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
    Public Declare Function SetWaitableTimer Lib "kernel32" (ByVal hTimer As Integer, ByRef lpDueTime As FILETIME, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
    Public Declare Function CancelWaitableTimer Lib "kernel32" (ByVal hTimer As Integer)
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    ''' <summary>
    ''' With the QS_ALLINPUT mask, the wait also ends when input arrives, so a UI thread can wait on
    ''' handles and still pump messages.
    ''' </summary>
    Public Declare Function MsgWaitForMultipleObjects Lib "user32" (ByVal nCount As Integer, _
     ByRef pHandles As Integer, ByVal fWaitAll As Integer, _
     ByVal dwMilliseconds As Integer, _
     ByVal dwWakeMask As Integer) As Integer
    ''' <summary>
    ''' DllImport on an empty-bodied Function routes calls to the shell32 export. With
    ''' CharSet.Unicode the runtime binds to SHFileOperationW, matching the LPWStr fields of
    ''' SHFILEOPSTRUCT.
    ''' </summary>
    <Runtime.InteropServices.DllImport("shell32.dll", CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Public Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    End Function
    Public Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer
    Public Declare Function MessageBeep Lib "user32" (ByVal uType As Integer) As Integer
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetDIBColorTable Lib "gdi32.dll" (ByVal hdc As Integer, ByVal uStartIndex As Integer, ByVal cEntries As Integer, ByRef pColors As RGBQUAD) As Integer
    Public Declare Function SetDIBColorTable Lib "gdi32.dll" (ByVal hdc As Integer, ByVal uStartIndex As Integer, ByVal cEntries As Integer, ByRef pColors As RGBQUAD) As Integer
    Public Declare Function FindWindowEx Lib "User32.dll" Alias "FindWindowExA" (ByVal hWnd As IntPtr, ByVal hwndChildAfter As IntPtr, ByRef lpszClass As String, ByRef lpszWindow As String) As IntPtr
    ''' <summary>
    ''' The rectangle helpers take RECTEx by reference and change it in place; for example,
    ''' InflateRect(rc, 2, 2) grows it by 2 pixels on every side.
    ''' </summary>
    Public Declare Function IsRectEmpty Lib "user32" (ByRef lpRect As RECTEx) As Integer
    Public Declare Function SetRectEmpty Lib "user32" (ByRef lpRect As RECTEx) As Integer
    Public Declare Function FillRect Lib "user32" (ByVal hdc As IntPtr, ByRef lpRect As RECTEx, ByVal hBrush As Integer) As Integer
    Public Declare Function SetRect Lib "user32" (ByRef lpRect As RECTEx, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
    Public Declare Function InflateRect Lib "user32" (ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
    Public Declare Function OffsetRect Lib "user32" (ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer
    Public Declare Function CopyRect Lib "user32" (ByRef lpDestRect As RECTEx, ByRef lpSourceRect As RECTEx) As Integer
    Public Declare Function PtInRect Lib "user32" (ByRef lpRect As RECTEx, ByVal X As Integer, ByVal Y As Integer) As Integer

    Public Declare Function SendMessageInt Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
#End If

    '定数の定義
    Public Const BFFM_SETSELECTIONW As Integer = &H467
    ''' <summary>
    ''' BFFM_SETSELECTIONW above equals WM_USER + &amp;H67 = &amp;H467.
    ''' </summary>
    Public Const WM_USER As Integer = &H400
    Public Const WM_SETREDRAW As Integer = &HB
    Public Const BFFM_INITIALIZED As Integer = 1

    '追加2016/04/16
    Public Const m_NoPallet As Integer = &H10

    ''' <summary>
    ''' BROWSEINFO.ulFlags bits: only file-system folders can be chosen, and the resizable new-style
    ''' dialog is used.
    ''' </summary>
    Public Const BIF_RETURNONLYFSDIRS As Integer = &H1
    Public Const BIF_NEWDIALOGSTYLE As Long = &H40

    '構造体の定義
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Structure BROWSEINFO
        ''' <summary>
        ''' Unicode layout matching SHBrowseForFolderW. The folder dialog calls lpfn and passes
        ''' lParam back to it as lpData; VBSHBrowseCallbackProc uses that to preselect a folder.
        ''' </summary>
        Dim hwndOwner As Integer
        Dim pidlRoot As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim pszDisplayName As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim lpszTitle As String
        Dim ulFlags As Integer
        ''' <summary>
        ''' The delegate must stay alive while the dialog is open, because the dialog calls it
        ''' through a native pointer.
        ''' </summary>
        Dim lpfn As VBSHBrowseCallbackProcDelegate
        ''' <summary>
        ''' The text placed here reaches VBSHBrowseCallbackProc as lpData, which sends it back as
        ''' the initial selection.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim lParam As String
        Dim iImage As Integer
    End Structure

    'Win32 APIの定義
#If WINDOWS_DLL Then
    ''' <summary>
    ''' Frees the PIDL that SHBrowseForFolder returns.
    ''' </summary>
    Public Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv_Renamed As Integer)
    Public Declare Function SendMessageUnicode Lib "user32" Alias "SendMessageW" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lParam As String) As Integer
    ''' <summary>
    ''' Returns the chosen folder's PIDL as an Integer, or 0 when the user cancels.
    ''' </summary>
    Public Declare Function SHBrowseForFolder Lib "shell32" Alias "SHBrowseForFolderW" (ByRef lpbi As BROWSEINFO) As Integer
#End If
    ''' <summary>
    ''' Signature matches VBSHBrowseCallbackProc, with lpData marshalled as a wide string.
    ''' </summary>
    Delegate Function VBSHBrowseCallbackProcDelegate(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpData As String) As Integer
#End Region

#End Region
    ''' <summary>
    ''' Payload for WM_COPYDATA: dwData is a caller-defined value, and lpData points at cbData
    ''' bytes.
    ''' </summary>
    Structure COPYDATASTRUCT
        Dim dwData As Integer
        Dim cbData As Integer
        Dim lpData As Integer
    End Structure
    '画像の表示サイズと書式設定の取得関数
    Structure BitmapEx
        ''' <summary>
        ''' Same layout as the Win32 BITMAP structure filled by GetObjectA; the helpers read bmWidth
        ''' and bmHeight from it.
        ''' </summary>
        Dim bmType As Integer
        Dim bmWidth As Integer          'bitmap width（画像幅）
        Dim bmHeight As Integer         'bitmap height（画像高さ）
        Dim bmwidthBytes As Integer
        Dim bmPlanes As Short
        Dim bmBitsPixel As Short
        Dim bmBits As Integer
    End Structure

    '追加(2013/01/08)
    Structure BITMAPINFOHEADER
        ''' <summary>
        ''' The fields total 40 bytes (nine 4-byte and two 2-byte fields). The helpers store
        ''' Marshal.SizeOf of this structure in biSize, which GDI uses to identify the header
        ''' version.
        ''' </summary>
        Dim biSize As Integer
        Dim biWidth As Integer
        Dim biHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure
    Structure BITMAPINFO
        Dim bmiHeader As BITMAPINFOHEADER
        ''' <summary>
        ''' The colour table is marshalled as a fixed 256-entry array. Initialize creates that array
        ''' in managed code, and GethBitmapEx and CopyhBitmap call Initialize before use.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=256), VBFixedArray(256)> Dim bmiColors() As RGBQUAD
        Public Sub Initialize()
            ReDim bmiColors(255)          ' バイト配列の容量を設定する
        End Sub
    End Structure

    ''' <summary>
    ''' Pack:=1 with Unicode strings for SHFileOperationW. pFrom must end with two null characters,
    ''' which Del_Fold appends.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1, CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Structure SHFILEOPSTRUCT

        Dim hwnd As IntPtr
        Dim wFunc As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim pFrom As String
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Integer
        Dim hNameMappings As IntPtr
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Dim lpszProgressTitle As String

    End Structure

    ''' <summary>
    ''' A 64-bit count of 100-nanosecond units split into two 32-bit halves.
    ''' </summary>
    Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

#Region "ListView"

    ''' <summary>
    ''' x1, y1, x2 and y2 stand in for the RECT of the item being drawn.
    ''' </summary>
    Public Structure NMCUSTOMDRAW
        Dim hdr As NMHDR
        Dim dwDrawStage As Integer
        Dim hdc As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim dwItemSpec As Integer
        Dim uItemState As Integer
        Dim lItemlParam As Integer
    End Structure

    Public Structure NMHDR
        Dim hwndFrom As Integer
        Dim idFrom As Integer
        Dim code As Integer
    End Structure
    ''' <summary>
    ''' During item prepaint, a handler can change clrText and clrTextBk to recolour one tree item.
    ''' </summary>
    Public Structure NMTVCUSTOMDRAW
        Dim nmcd As NMCUSTOMDRAW
        Dim clrText As Integer
        Dim clrTextBk As Integer
        Dim iLevel As Integer
    End Structure

#End Region


    ''' <summary>
    ''' Removes the first segment from a tree-style path. The text before the first
    ''' strTVPathSeparatorChar is returned, and the ByRef argument is cut down to what follows. With
    ''' separator "\", "Desktop\PC\C:" returns "Desktop" and leaves "PC\C:". When no separator
    ''' remains, an empty string is returned and the argument is unchanged, so a loop over it stops
    ''' before the last segment is removed.
    ''' </summary>
    Private Function GetstrNodeText(ByRef strVirtualPath As String) As String
        Dim intReturn As Integer
        Dim strReturn As String

        intReturn = strVirtualPath.IndexOf(strTVPathSeparatorChar, 0)
        If intReturn = -1 Then
            strReturn = String.Empty
        Else
            Dim strMyReturn As String      '返却文字列
            strMyReturn = strVirtualPath.Substring(0, intReturn)
            ' intReturn + 1 skips exactly one character, so the split is correct only while the
            ' separator is a single character.
            strVirtualPath = strVirtualPath.Substring(intReturn + 1)
            strReturn = strMyReturn
        End If
        Return strReturn
    End Function


    '関数名： DoDummyAccsess
    '機能　不要
    Private Function DoDummyAccsess(ByVal D As System.Collections.ArrayList, ByVal strNodeText As String, ByVal FlagShowPicNum As Boolean) As CShItem
        ' Walks the whole list. The item returned is the last one whose DisplayName equals
        ' strNodeText, because a later match overwrites an earlier one; it is Nothing when the
        ' list is Nothing, empty, or has no match. For every item that is not a WPD path it also
        ' calls GetPicFileNumInFolder and discards the count.
        Dim strReturn As CShItem = Nothing
        If D IsNot Nothing Then
            If D.Count > 0 Then
                Dim lstItem As CShItem
                For Each lstItem In D
                    If lstItem.DisplayName = strNodeText Then
                        strReturn = lstItem
                    End If
                    If mWPD.IsWPD(lstItem.Path) = False Then
                        GetPicFileNumInFolder(lstItem.PIDL, FlagShowPicNum)
                    End If
                Next lstItem
            End If
        End If

        Return strReturn
    End Function

    '関数名：GetPicFileNumInFolder
    '機能：指定されたフォルダーパス配下の写真・画像ファイルの数を返却する。
    Function GetPicFileNumInFolder(ByVal pidl As IntPtr, ByVal FlagShowPicNum As Boolean) As Integer
        ' Returns -1, never 0, in every case where counting is not possible: counting switched
        ' off, a zero PIDL, a PIDL with no file-system path, a folder that DirectoryExists
        ' rejects, or any exception while listing. A result of 0 therefore means the folder was
        ' read and held no supported pictures.
        Try
            'フォルダー内の写真・画像ファイルの数を表示する設定でない場合

            If FlagShowPicNum = False Then
                GetPicFileNumInFolder = -1
                Exit Function
            End If


            Dim i As Integer
            Dim strTmp As String
            Dim strExt As String
            If pidl <> 0 Then
                ' GetPathFromPIDL yields an empty string for shell items that have no file-system
                ' path, and such items are reported as -1 below.
                strTmp = GetPathFromPIDL(pidl)
                If strTmp <> String.Empty Then
                    strTmp = mGPSThumbNail.gGetStrFromBuffer(strTmp)
                    If DirectoryExists(strTmp) = False Then
                        GetPicFileNumInFolder = -1
                        Exit Function
                    End If
                    If strTmp.Substring(strTmp.Length - 1, 1) <> strPathSeparatorChar Then
                        strTmp = strTmp & strPathSeparatorChar
                    End If
                Else
                    GetPicFileNumInFolder = -1
                    Exit Function
                End If
            Else
                GetPicFileNumInFolder = -1
                Exit Function
            End If
            Dim lngFileNum As Integer = 0
            ' Only the folder itself is listed, so pictures in subfolders are not counted. The "*"
            ' pattern returns every file, and the extension filter below does the selecting.
            Dim fname() As String = IO.Directory.GetFiles(strTmp, "*", IO.SearchOption.TopDirectoryOnly)
            If fname Is Nothing = False Then
                For i = 0 To fname.Length - 1
                    strExt = GetKAKUTYOSI(fname(i))
                    Select Case strExt
                        ' GetKAKUTYOSI upper-cases the extension, so "a.jpg" and "A.JPG" both
                        ' count. The set matches CheckAppFileKind's list; only the order differs.
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".TIF", ".TIFF", ".PNG", ".HEIC", ".HEIF", ".WEBP"
                            lngFileNum += 1
                    End Select
                Next i
            End If
            GetPicFileNumInFolder = lngFileNum
        Catch
            GetPicFileNumInFolder = -1
        End Try

    End Function

    '関数名：GetTopLevelParent
    'パラメーター： hwnd - 親を取得する窓口のウィンドウ ･ハンドル
    '戻り値　：　暗黙的な親の断念のウィンドウ ･ハンドル
    '機能： GetParent関数を繰り返し呼んで
    'トップ･レベルの親（すなわちこれ以上親を持たない）のウィンドウを検索します。
    'それによって、さらにGetParentを呼んでエラーを返すまで呼びます。
    Public Function GetTopLevelParent(ByVal hwnd As Integer) As Integer
        ' Replaces hwndThis with its parent until GetParent returns 0, and returns the last
        ' non-zero handle. A window with no parent returns itself; for a chain A → B → C where C
        ' has no parent, the result is C. The handles are kept in Long locals and narrowed with
        ' CInt for each call.
        Dim hwndThis As Long
        Dim hwndNext As Long

        hwndThis = hwnd

        Do
            hwndNext = GetParent(CInt(hwndThis))
            If hwndNext <> 0 Then
                hwndThis = hwndNext
            End If
        Loop While hwndNext <> 0

        GetTopLevelParent = CInt(hwndThis)

    End Function


    ''' <summary>
    ''' Converts bytes to kilobytes by dividing by 1024 and rounding with CInt, which rounds halves
    ''' to even: 3000 bytes give 2.93 → 3, and 1536 bytes give 1.5 → 2. A missing file makes
    ''' FileInfo.Length raise, and nothing here catches it.
    ''' </summary>
    Function GetFileSize(ByVal tmpFilePath As String) As Integer
        Dim di As New System.IO.FileInfo(tmpFilePath)
        Return CInt(di.Length / 1024.0F)
    End Function

    ''' <summary>
    ''' Adds up file lengths recursively. If listing a directory fails, that call returns 0 and
    ''' everything counted at that level is dropped. A failing subdirectory only contributes 0 to
    ''' its parent, because its own call catches the error. The total is a Double, so byte counts
    ''' beyond the Integer range are summed without overflow.
    ''' </summary>
    Function GetDirectorySizeEx(ByVal dirInfo As System.IO.DirectoryInfo) As Double
        Dim fileInfo As System.IO.FileInfo
        Dim subDirInfo As System.IO.DirectoryInfo
        Dim size As Double = 0

        Try
            'ディレクトリ内のすべてのファイルのサイズを合計する
            For Each fileInfo In dirInfo.GetFiles()
                size += fileInfo.Length
            Next

            'サブディレクトリについて、再帰的に処理する
            For Each subDirInfo In dirInfo.GetDirectories()
                size += GetDirectorySizeEx(subDirInfo)
            Next

            'ディレクトリが空なら、0になる
            Return size
        Catch
            Return 0
        End Try
    End Function

    '精査関数
    'PhotoMasterフォルダーが指定された時は含まれるサブフォルダーのpath
    Sub CheckAppFileKind(ByVal filePath() As String, ByRef tmpMyFile() As String, ByRef DirectoryPath() As String)
        ' Splits the input into existing directories (DirectoryPath) and existing files with a
        ' supported picture extension (tmpMyFile); other files and paths that no longer exist are
        ' dropped. Each output grows by one entry per match through ReDim Preserve, starting at
        ' index 0, so an array with no matches is left exactly as the caller passed it. A Nothing
        ' or empty filePath does nothing.
        If GetUbound(filePath) <> -1 Then
            Dim tmpFilePath As String
            Dim strExt As String
            Dim myFileNum As Integer = 0
            Dim DirectoryNum As Integer = 0
            For i As Integer = 1 To filePath.Length
                tmpFilePath = filePath(i - 1)
                ' Directories are tested first, so a folder whose name ends in .JPG is listed as a
                ' directory, not as a picture.
                If My.Computer.FileSystem.DirectoryExists(tmpFilePath) Then
                    ReDim Preserve DirectoryPath(DirectoryNum)
                    DirectoryPath(DirectoryNum) = tmpFilePath
                    DirectoryNum += 1
                ElseIf My.Computer.FileSystem.FileExists(tmpFilePath) Then
                    strExt = GetKAKUTYOSI(tmpFilePath)
                    Select Case strExt
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".HEIC", ".HEIF", ".WEBP"
                            ReDim Preserve tmpMyFile(myFileNum)
                            tmpMyFile(myFileNum) = tmpFilePath
                            myFileNum += 1
                    End Select
                End If
            Next
        End If
    End Sub

    'SHFileOperation
    '機能：削除フォルダがネットワーク上の物であった時にうまく働かないため、
    'SHFileOpでファイル、フォルダの削除をする
    Public Function Del_Fold(ByVal strPath As String, ByVal FlagConfirmation As Boolean) As Integer
        ' Deletes a file or folder through the shell. FOF_ALLOWUNDO sends items to the Recycle Bin
        ' where the volume has one, and FOF_SILENT hides the progress window. The result is
        ' SHFileOperation's return value (0 on success), replaced by 1 when any part was aborted.
        ' Under On Error Resume Next a failing line is skipped and execution continues, including
        ' the cursor reset at the end.
        On Error Resume Next
        Dim FileOpStruct As SHFILEOPSTRUCT
        Dim lngReturnCode As Integer
        Dim dwFlags As Integer
        Dim pFrom As String

        frmMain.Cursor = Cursors.WaitCursor

        ' The trailing separator is removed so the shell receives the folder's own name rather
        ' than a path ending in a separator.
        If strPath.Substring(strPath.Length - 1, 1) = strPathSeparatorChar Then
            strPath = strPath.Substring(0, Len(strPath) - 1)
        End If

        ' pFrom is a list of null-terminated names closed by an extra null, so a single path needs
        ' two trailing null characters for the shell to find the end of the list.
        pFrom = strPath & vbNullChar & vbNullChar

        ' Without FOF_NOCONFIRMATION, the shell asks the user before deleting.
        dwFlags = FOF_ALLOWUNDO + FOF_SILENT
        If FlagConfirmation = False Then
            dwFlags += FOF_NOCONFIRMATION
        End If

        With FileOpStruct
            .hwnd = frmMain.Handle.ToInt32
            .wFunc = FO_DELETE
            .pFrom = pFrom
            .fAnyOperationsAborted = 0
            .fFlags = dwFlags
        End With

        lngReturnCode = SHFileOperation(FileOpStruct)


        ' fAnyOperationsAborted is non-zero when the user cancelled all or part of the deletion.
        ' The caller then receives 1 even if SHFileOperation itself returned 0.
        If FileOpStruct.fAnyOperationsAborted Then
            lngReturnCode = 1
        End If

        Del_Fold = lngReturnCode

        frmMain.Cursor = Cursors.Default

    End Function

    ''' <summary>
    ''' Releases a COM runtime wrapper and clears the caller's reference in the Finally block, even
    ''' if the release throws. With force, FinalReleaseComObject drops the wrapper's count to zero
    ''' at once. Otherwise ReleaseComObject decrements it by one and the remaining count is written
    ''' to the console. Objects that are not COM wrappers are only set to Nothing.
    ''' </summary>
    Public Sub MRComObject(Of T As Class)(ByRef objCom As T, Optional ByVal force As Boolean = False)
        If objCom IsNot Nothing Then
            Try
                If System.Runtime.InteropServices.Marshal.IsComObject(objCom) Then

                    If force Then
                        System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCom)
                    Else

                        Console.WriteLine(System.Runtime.InteropServices.Marshal.ReleaseComObject(objCom))

                    End If
                End If
            Finally
                objCom = Nothing

            End Try
        End If
    End Sub
    '関数名：IsDriveReady
    '機能： 指定されたドライブが、使用可能（フォーマット後で物理的に存在する、ネットワークに接続している等）
    '      であるか否かを判別し、使用可能ならTrue,使用できないならFalseを返す。
    '引数： TargetDirPath:フルパスでもフォルダー名のみでも可
    '返却値：True　　ドライブは使用可能である。
    '       False    ドライブは使用できない。
    'Fileフォルダーがネットワークにある時にドライブによ異例の動作を避けたい。

    Public Function IsDriveReady(ByVal TargetDirPath As String) As Boolean

        ' The separator is appended so GetDriveType and DriveInfo see a root-style path. Paths
        ' that GetDriveType classes as Network, including every path starting with two separators,
        ' return True without contacting the host. Every other path uses DriveInfo.IsReady, which
        ' is False, for example, for a removable drive with no media.
        If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> strPathSeparatorChar Then
            TargetDirPath = TargetDirPath & strPathSeparatorChar
        End If

        '追加(2019/05/30)
        Select Case GetDriveType(TargetDirPath)
            Case IO.DriveType.Network
                IsDriveReady = True
                Exit Function
        End Select

        Dim di As New System.IO.DriveInfo(TargetDirPath)
        If di.IsReady Then
            IsDriveReady = True
        Else
            IsDriveReady = False
        End If

    End Function


    Function VBSHBrowseCallbackProc(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As String) As Integer
        ' The folder dialog sends BFFM_INITIALIZED once it is ready. Replying with
        ' BFFM_SETSELECTIONW and wParam -1 (true) tells it that lpData is a path string, which
        ' preselects the folder given in BROWSEINFO.lParam. For every message the return value
        ' stays at the Integer default 0.
        If uMsg = BFFM_INITIALIZED Then
            SendMessageUnicode(hwnd, BFFM_SETSELECTIONW, -1, lpData)
        End If

    End Function


    ''' <summary>
    ''' Centres the OK icon vertically: y is half the client height minus half the icon height, so a
    ''' 30-pixel button with a 16-pixel icon gives 7. Captions of five or more characters after
    ''' trimming put the icon at x = 5, and shorter captions at x = 10.
    ''' </summary>
    Public Sub btnOKDrawIcon(ByVal sender As Button, ByVal g As Graphics)
        Dim y As Single = CSng(sender.ClientRectangle.Height / 2 - My.Resources.OK.Height / 2)
        If Trim(sender.Text).Length >= 5 Then
            g.DrawImage(My.Resources.OK, 5, y)
        Else
            g.DrawImage(My.Resources.OK, 10, y)
        End If
    End Sub

    ''' <summary>
    ''' Same vertical centring as btnOKDrawIcon, but the Cancel icon is always drawn 5 pixels from
    ''' the left edge, whatever the caption length.
    ''' </summary>
    Public Sub btnCancelDrawIcon(ByVal sender As Button, ByVal g As Graphics)
        Dim y As Single = CSng(sender.ClientRectangle.Height / 2 - My.Resources.Cancel.Height / 2)
        g.DrawImage(My.Resources.Cancel, 5, y)

    End Sub
    '関数名：GetParentFolderPath
    '機能：指定されたファイルパスの一つ上の階層のフォルダーパスを返却する
    '引数：strPath　ファイルの絶対パス
    '戻り値： 成功した時：一つ上の階層のフォルダーパス
    '失敗した時：String.Empty
    Function GetParentFolderPath(ByVal strPath As String) As String

        ' Nothing compares equal to String.Empty in Visual Basic, so a Nothing argument also takes
        ' the early return.
        Try
            If strPath = String.Empty Then
                GetParentFolderPath = String.Empty
                Exit Function
            End If

            ' The trailing separator is removed first so a folder path gives its parent rather
            ' than itself: with separator "\", "D:\a\b\" becomes "D:\a\b" and returns "D:\a".
            ' Invalid path characters make GetDirectoryName throw, and the Catch turns that into
            ' String.Empty.
            If strPath.Substring(strPath.Length - 1, 1) = strPathSeparatorChar Then
                strPath = strPath.Substring(0, strPath.Length - 1)
            End If

            GetParentFolderPath = IO.Path.GetDirectoryName(strPath)
        Catch
            GetParentFolderPath = String.Empty
        End Try

    End Function

    '20061010修正
    Public Function GethBitmapEx(ByVal hBitmap As Integer, ByVal w As Single, ByVal h As Single) As Integer
        ' Builds a new 24-bit DIB section holding hBitmap scaled to fit inside w × h with its
        ' aspect ratio kept. The source is selected into a memory DC, the DIB is created at the
        ' fitted size and painted white, and StretchBlt in HALFTONE mode copies the picture into
        ' it. The result is the new DIB handle, or 0 when CreateDIBSection fails. hBitmap itself
        ' is neither changed nor freed, and the caller owns the result.
        Dim bmpDC As Integer             'メモリデバイスコンテキスト
        Dim hOldBitmap As Integer        '元のビットマップハンドル
        Dim bmp As BitmapEx
        Const BPSIZE As Integer = 24    '1ピクセルあたりのバイト数は24ビット
        Dim rc As RECTEx                 '描画する範囲を格納するRect構造体
        Dim myWidth As Integer           'ピクセル単位の画像幅
        Dim myHeight As Integer          '画像の高さ
        Dim desiredW As Integer
        Dim desiredH As Integer
        Dim InfoHead As BITMAPINFO
        '描画先ピクチャーボックスのデバイスコンテキスト
        Dim myPicbox As Graphics = frmMain.PicPanel.CreateGraphics()
        ' The picture panel's DC is only borrowed as the reference for the compatible memory DCs.
        ' It is released and the Graphics disposed before the function returns.
        Dim lhDC As Integer = GdiHandles.HdcFromGraphics(myPicbox)
        '*****メモリデバイスコンテキストの作成*****
        '(1)メモリデバイスコンテキストをピクセル描画先と同じデバイスコンテキストで作成する
        '(2)メモリデバイスコンテキストに、読み込もうとしているビットマップのサイズで、
        'CreateDIBSection関数を使って、ビットマップを作成する
        '（こちらが実際のピクセル描画先となるメモリデバイスコンテキスト）
        '(3)ピクセル描画先のメモリデバイスコンテキストに(2)の描画元メモリデバイスコンテキストを
        'BitBlt関数を使って、コピーする

        '描画先と同じデバイスコンテキストのメモリデバイスコンテキストを作成する
        bmpDC = CreateCompatibleDC(lhDC)
        ' GDI lets a bitmap be selected into only one DC at a time, so hBitmap must not be
        ' selected elsewhere when this runs.
        hOldBitmap = SelectObject(bmpDC, hBitmap)
        GetObject(hBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bmp)
        myWidth = bmp.bmWidth
        myHeight = bmp.bmHeight


        ' A landscape source is fitted to the width first and to the height if it then overflows.
        ' For 4000 × 3000 into w = 400, h = 250: desiredH = 400 × 3000 / 4000 = 300, which exceeds
        ' 250, so desiredH = 250 and desiredW = 250 × 4000 / 3000 = 333.3 → 333.
        If myWidth >= myHeight Then     '横長の場合
            desiredW = CInt(w)       'ピクチャーボックスの幅に合わせる
            desiredH = CInt((desiredW * myHeight) / myWidth)
            If desiredH > h Then
                desiredH = CInt(h)
                desiredW = CInt((desiredH * myWidth) / myHeight)
            End If
        Else         '縦長の場合
            ' A portrait source is fitted to the height first. For 3000 × 4000 into 400 × 250:
            ' desiredW = 250 × 3000 / 4000 = 187.5, which CInt rounds to the even value 188. That
            ' already fits, so no second step is needed.
            desiredH = CInt(h)        'pictureboxの高さに合わせる
            desiredW = CInt((desiredH * myWidth) / myHeight)
            If desiredW > w Then
                desiredW = CInt(w)
                desiredH = CInt((desiredW * myHeight) / myWidth)
            End If
        End If

        '幅と高さを設定する
        InfoHead.Initialize()
        With InfoHead.bmiHeader
            ' A positive biHeight makes the DIB bottom-up, and biCompression 0 means uncompressed
            ' RGB with 3 bytes per pixel and rows padded to 4 bytes.
            .biSize = System.Runtime.InteropServices.Marshal.SizeOf(InfoHead.bmiHeader)
            .biBitCount = BPSIZE
            .biHeight = desiredH
            .biWidth = desiredW
            .biPlanes = 1
            .biCompression = 0    '無圧縮のビットマップとする(BITMAPINFOHEADER.BI_RGB相当)
        End With
        'メモリデバイスコンテキストにビットマップを作成する
        '（DIBセクション）
        Dim Ptr As Integer '例えば24ビットなら3バイトごとに色が書かれる
        ' Ptr receives the DIB's pixel address. This function draws through a DC instead of
        ' writing to that memory.
        Dim DibHandle As Integer = CreateDIBSection(lhDC, InfoHead, DIB_RGB_COLORS, Ptr, CInt(Nothing), 0)
        If DibHandle Then
            'ビットマップの描画
            Dim CDibDC As Integer = CreateCompatibleDC(lhDC)
            Dim Orig As Integer = SelectObject(CDibDC, DibHandle)
            ' The white rectangle is w × h, and GDI clips it to the DIB's desiredW × desiredH
            ' surface, so the whole DIB starts white before the picture is stretched onto it.
            SetRect(rc, 0, 0, CInt(w), CInt(h))
            Dim hBrush As Integer
            Dim OrghBrush As Integer
            hBrush = CreateSolidBrush(RGB(255, 255, 255))
            OrghBrush = SelectObject(CDibDC, hBrush)
            FillRect(CDibDC, rc, hBrush)
            SelectObject(CDibDC, OrghBrush)           '元に戻す
            DeleteObject(hBrush)

            ' HALFTONE averages source pixels while shrinking, and the brush origin is reset right
            ' after, as the mode requires.
            SetStretchBltMode(CDibDC, STRETCH_HALFTONE)
            SetBrushOrgEx(CDibDC, 0, 0, CInt(Nothing))
            StretchBlt(CDibDC, 0, 0, desiredW, desiredH, bmpDC, 0, 0, myWidth, myHeight, SRCCOPY)

            SelectObject(CDibDC, Orig)
            DeleteDC(CDibDC)

        End If
        '描かれた内容を取得する

        SelectObject(bmpDC, hOldBitmap)
        ' hOldBitmap was put back on the line above, so hBitmap is no longer selected when its DC
        ' is deleted and remains usable by the caller.
        DeleteDC(bmpDC)

        'メモリデバイスコンテキストの後始末
        'アンロックしてビットマップオブジェクトを開放する
        'ピクセル描画用のメモリデバイスコンテキストを開放する
        GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
        myPicbox.Dispose()

        GethBitmapEx = DibHandle
    End Function
    ''' <summary>
    ''' Draws a one-pixel frame along the outer edge of hBitmap, changing the bitmap in place. And
    ''' binds tighter than Or, so the test reads (MM_Map kind And m_FlagDrawOuterLine) Or
    ''' MM_GoogleEarth kind: the map frame depends on the flag, and the other kind is always framed.
    ''' </summary>
    Public Sub DrawOuterLine(ByVal hBitmap As Integer, ByVal tmpShowKind As cPublicVar.EnumShowKind)
        If tmpShowKind = cPublicVar.EnumShowKind.MM_Map = True And cPublicVar.m_FlagDrawOuterLine = True Or tmpShowKind = cPublicVar.EnumShowKind.MM_GoogleEarth Then
            '境界描画
            Dim myPicbox As Graphics = frmMain.PicPanel.CreateGraphics()
            Dim lngColor As Integer
            ' The MM_Map frame is white; the MM_GoogleEarth frame uses the colour in
            ' cPublicVar.m_RGBOuterColor.
            If tmpShowKind = cPublicVar.EnumShowKind.MM_Map Then
                lngColor = RGB(255, 255, 255)
            Else
                lngColor = cPublicVar.m_RGBOuterColor
            End If
            Dim lhDC As Integer = GdiHandles.HdcFromGraphics(myPicbox)
            Dim Rtn As Integer
            Dim bmpDC As Integer             'Memory DC
            Dim bmpInfo As BitmapEx
            Dim hDC As Integer               'Handle to Device context
            Dim bmpSize As Integer
            Dim bmpW As Integer
            Dim bmpH As Integer
            Dim ReturnCode As Integer

            bmpDC = CreateCompatibleDC(lhDC)
            hDC = SelectObject(bmpDC, hBitmap)
            bmpSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx))
            ReturnCode = GetObject(hBitmap, bmpSize, bmpInfo)

            bmpW = bmpInfo.bmWidth              'ビットマップの幅ピクセル単位
            bmpH = bmpInfo.bmHeight             '高さもピクセル単位


            Dim hPen As Integer
            Dim hOrgPen As Integer
            Dim ptMove As Point
            hPen = CreatePen(PS_SOLID, 1, lngColor)
            hOrgPen = SelectObject(bmpDC, hPen)
            ' The pen runs clockwise from (0,0) through (bmpW−1, 0), (bmpW−1, bmpH−1) and (0,
            ' bmpH−1) back to (0,0); for a 100 × 50 bitmap the far corner is (99, 49). LineTo
            ' leaves out its end point, but each segment starts where the previous one ended, and
            ' the last ends where the first began, so every edge pixel is painted.
            MoveToEx(bmpDC, 0, 0, ptMove)
            LineTo(bmpDC, bmpW - 1, 0)
            LineTo(bmpDC, bmpW - 1, bmpH - 1)
            LineTo(bmpDC, 0, bmpH - 1)
            LineTo(bmpDC, 0, 0)

            Rtn = SelectObject(bmpDC, hDC)
            DeleteDC(bmpDC)
            SelectObject(bmpDC, hOrgPen)
            DeleteObject(hPen)

            GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
            myPicbox.Dispose()


        End If

    End Sub
    ''' <summary>
    ''' Fills an nWidth × nHeight rectangle at (pL, pT) with nColor, a COLORREF such as RGB(255, 0,
    ''' 0). FillRect leaves out the right and bottom edges, so the exclusive corner pL + nWidth, pT
    ''' + nHeight paints exactly nWidth × nHeight pixels. The brush is created per call, and the
    ''' previous brush is put back before it is deleted.
    ''' </summary>
    Public Sub myFillRectangle(ByVal pHDC As Integer, ByVal pL As Integer, ByVal pT As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal nColor As Integer)
        Dim hOldBrush As Integer
        Dim hBrush As Integer
        Dim rc As RECTEx

        hBrush = CreateSolidBrush(nColor)
        hOldBrush = SelectObject(pHDC, hBrush)


        SetRect(rc, pL, pT, pL + nWidth, pT + nHeight)

        FillRect(pHDC, rc, hBrush)

        SelectObject(pHDC, hOldBrush)
        DeleteObject(hBrush)

    End Sub


    '枠の内側の幅を設定する
    Public Sub PicRect(ByRef pL As Integer, ByRef pW As Integer, ByRef pt As Integer, ByRef pH As Integer, ByRef bW As Integer, ByRef bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        ' Fits a bW × bH picture into a PicW × PicH frame and returns left, top, width and height
        ' through pL, pt, pW and pH. A picture at least as tall as the frame is fitted to the
        ' height and centred horizontally. If it is then too wide (pL below 0.1, which includes an
        ' exact fit), it is fitted to the width and centred vertically instead. A shorter picture
        ' keeps its own size and is centred, unless it is too wide.
        If bH >= PicH Then      '縦長の場合
            pH = PicH
            ' Example for 1000 × 600 into 400 × 300: pH = 300, pW = 1000 × 300 / 600 = 500, pL =
            ' (400 − 500) / 2 = −50, so the width branch runs: pW = 400, pH = 600 × 400 / 1000 =
            ' 240, pL = 0, pt = (300 − 240) / 2 = 30.
            pW = CInt(CSng(bW) * CSng(pH) / bH)
            pL = CInt((PicW - pW) / 2.0F)
            pt = 0
            If pL < 0.1 Then      '横もはみ出さそうなとき
                pW = PicW
                pH = CInt(CSng(bH) * CSng(pW) / bW)
                pL = 0
                pt = CInt((PicH - pH) / 2.0F)
            End If
        Else                    '横長の場合
            ' A 200 × 100 picture in a 400 × 300 frame stays 200 × 100 at pL = 100, pt = 100. A
            ' 600 × 100 picture gives pL = −100, so it is shrunk to 400 × 67 and pt = (300 − 67) /
            ' 2 = 116.5, which CInt rounds to 116.
            pH = bH
            pW = bW
            pL = CInt((PicW - pW) / 2.0F)
            pt = CInt((PicH - pH) / 2.0F)
            If pL < 0.1 Then      '横のほうがはみ出す場合
                pW = PicW
                pH = CInt(CSng(bH) * CSng(pW) / bW)
                pL = 0
                pt = CInt((PicH - pH) / 2.0F)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calls the native SaveThumbnail only when cCheckShiftJIF.CheckShiftJIS accepts strFileName.
    ''' Otherwise nothing is written and the function returns the Integer default 0.
    ''' </summary>
    Public Function SaveCatalogThumbnail(ByVal strFileName As String, ByVal pHDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
        If cCheckShiftJIF.CheckShiftJIS(strFileName) = True Then
            Return (SaveThumbnail(strFileName, pHDC, hBitmap, PicW, PicH, bitCount, bW, bH, Handle))
        End If
    End Function
    ''' <summary>
    ''' Same gate as SaveCatalogThumbnail, applied to the file name before appending to an existing
    ''' catalog through SaveForAppendThumbnail.
    ''' </summary>
    Public Function SaveForAppendCatalogThumbnail(ByVal CatalogFilePath As String, ByVal strPath As String, ByVal strFileName As String, ByVal pHDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer
        If cCheckShiftJIF.CheckShiftJIS(strFileName) = True Then
            Return (SaveForAppendThumbnail(CatalogFilePath, strPath, strFileName, pHDC, hBitmap, PicW, PicH, bitCount, bW, bH))
        End If
    End Function
    ''' <summary>
    ''' Asks the shell for the item's display name, which is also returned through strDisplayName,
    ''' and tests its extension with IsFolderCompressed. The Boolean result is converted to this
    ''' function's String return type, so callers receive "True" or "False".
    ''' </summary>
    Public Function IsCompressedFileFolder(ByVal tmpPidl As IntPtr, ByRef strDisplayName As String) As String
        Dim SHFI As ShellDll.SHFILEINFO = New ShellDll.SHFILEINFO
        Dim dwAttr As Integer
        Dim uFlags As Integer
        Dim strTypeName As String
        dwAttr = &H400 Or &H200 Or &H8
        uFlags = 0

        ShellDll.SHGetFileInfo(tmpPidl, uFlags, SHFI, ShellDll.cbFileInfo, dwAttr)
        strDisplayName = GetStrFromBufferA(SHFI.szDisplayName)
        strTypeName = IsFolderCompressed(IO.Path.GetExtension(strDisplayName))

        IsCompressedFileFolder = strTypeName

    End Function

    ''' <summary>
    ''' Compares the upper-cased extension, dot included, with a fixed list of eight archive
    ''' extensions. ".zip" and ".Zip" both match, "zip" without a dot does not, and an empty string
    ''' returns False.
    ''' </summary>
    Public Function IsFolderCompressed(ByVal strTypeName As String) As Boolean
        Dim i As Integer
        Dim astrZipExt(7) As String
        Dim lngZip As Integer

        astrZipExt(0) = ".ZIP"
        astrZipExt(1) = ".LZH"
        astrZipExt(2) = ".CAB"
        astrZipExt(3) = ".RAR"
        astrZipExt(4) = ".TGZ"
        astrZipExt(5) = ".ARJ"
        astrZipExt(6) = ".TBZ"
        astrZipExt(7) = ".TAR"

        strTypeName = strTypeName.ToUpper

        If strTypeName <> String.Empty Then
            lngZip = GetUbound(astrZipExt)
            For i = 0 To lngZip
                If strTypeName = astrZipExt(i) Then
                    IsFolderCompressed = True
                    Exit Function
                End If
            Next
        End If
        IsFolderCompressed = False
    End Function

    ''' <summary>
    ''' Compares Form.Name (not the caption), ignoring case, with every form in
    ''' Application.OpenForms, scanning from the last opened. Any exception during the scan returns
    ''' False.
    ''' </summary>
    Public Function IsFormShown(ByVal FormName As String) As Boolean
        Dim i As Integer
        Dim strFormName As String

        Try
            For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
                strFormName = System.Windows.Forms.Application.OpenForms(i).Name()
                If FormName.ToLower.Equals(strFormName.ToLower) = True Then
                    Return True
                End If
            Next
            Return False
        Catch
            Return False
        End Try
    End Function

    '関数名：IsHostNetWorkDrivePath
    '機能：指定された文字列がネットワークドライブであるか否かを返却する。
    '      また、指定されたネットワークドライブであった時に、ホスト名を返却する。
    '引数：strFolderPath as string => ネットワークドライブ名の末尾に \ が付加された物
    '      strNetWorkDriveName=空の文字列（ByRef）
    '返却値:Boolean= True ネットワークドライブ
    '               False そ以外の場合
    Public Function IsHostNetWorkDrivePath(ByVal strFolderPath As String, ByRef strNetWorkDriveName As String) As Boolean
        ' Tells whether a path is just a host root of the form "\\host", and extracts the host
        ' name. The folder path is first given a trailing separator, so "\\host" and "\\host\" are
        ' treated alike. An empty path returns False without touching strNetWorkDriveName.
        Dim intIndex As Integer
        Dim strTmp As String
        If strFolderPath = String.Empty Then
            IsHostNetWorkDrivePath = False
            Exit Function
        End If
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            strFolderPath = strFolderPath & strPathSeparatorChar
        End If
        strTmp = strFolderPath
        ' Substring(2) drops the first two characters, taken to be the two leading separators of a
        ' host path; the host name is whatever follows, up to the next separator.
        strTmp = strTmp.Substring(2)
        intIndex = strTmp.IndexOf(strPathSeparatorChar)
        If intIndex >= 0 Then
            strNetWorkDriveName = strTmp.Substring(0, intIndex)
        Else
            strNetWorkDriveName = strTmp
        End If

        ' True only when the whole path is the host itself. With separator "\", "\\srv" and
        ' "\\srv\" give True with strNetWorkDriveName = "srv", while "\\srv\share" gives False
        ' even though strNetWorkDriveName is still set to "srv".
        If strFolderPath = strPathSeparatorChar & strPathSeparatorChar & strNetWorkDriveName & strPathSeparatorChar Then
            IsHostNetWorkDrivePath = True
        Else
            IsHostNetWorkDrivePath = False
        End If
    End Function


    '実行ファイル名を含まないPIDL
    Public Function GetPIDL(ByVal strFolderPath As String, ByRef relPidl As IntPtr) As IntPtr

        ' Parses a folder path into a fully qualified PIDL through the desktop IShellFolder. On
        ' success both the returned PIDL and relPidl belong to the caller, who frees them with
        ' FreePIDL as DirectoryExists does. On failure, or for an empty path, both are
        ' IntPtr.Zero.
        relPidl = IntPtr.Zero

        If strFolderPath = String.Empty Then
            GetPIDL = IntPtr.Zero
            Exit Function
        End If

        ' The separator is appended before parsing, so with separator "\" the inputs "C:" and
        ' "C:\" are parsed as the same text.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            strFolderPath = strFolderPath & strPathSeparatorChar
        End If

        Dim pidl As IntPtr = IntPtr.Zero
        Dim isf1, isf As ShellDll.IShellFolder
        isf = Nothing
        isf1 = Nothing
        Dim eaten As Integer
        Dim attribs As Integer
        eaten = 0
        attribs = 0
        ShellDll.SHGetDesktopFolder(isf)

        isf1 = isf

        Dim hr As Integer = isf1.ParseDisplayName(0, IntPtr.Zero, strFolderPath, eaten, pidl, attribs)

        ' isf1 refers to the same object as isf, so releasing isf once covers both names.
        If System.Runtime.InteropServices.Marshal.IsComObject(isf) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(isf)

        If hr Then
            '戻り値がS_OK(=0)でないとき
            GetPIDL = IntPtr.Zero
        Else
            Dim retVal As IntPtr
            ' CShItem.TrimPidl receives the full PIDL and fills relPidl. The PIDL it returns is
            ' freed at once, and the caller gets the original fully qualified pidl.
            retVal = CShItem.TrimPidl(pidl, relPidl)
            FreePIDL(retVal)
            GetPIDL = pidl
        End If

    End Function

    ''' <summary>
    ''' Makes the form fully transparent, then repaints it and processes pending messages so the
    ''' change takes effect on screen immediately; the form itself stays open.
    ''' </summary>
    Public Sub DoOpacity(ByVal frm As Form)
        frm.Opacity = 0
        frm.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Three routes decide the result. Empty paths, paths containing "?" and shell "::" parsing
    ''' names are rejected immediately. Any path that is not just a host root "\\host" goes to
    ''' FileSystem.DirectoryExists. A bare host root is checked by parsing it into a shell PIDL by
    ''' default, or, when FlagPingSend is True, by pinging the host with a 3000 ms timeout while
    ''' frmMain shows its connecting label.
    ''' </summary>
    Public Function DirectoryExists(ByVal sPath As String, Optional ByVal FlagPingSend As Boolean = False) As Boolean
        Dim strHostName As String
        Try
            ' Nothing compares equal to String.Empty in Visual Basic, so a Nothing path is
            ' rejected by this first test.
            If sPath = String.Empty Then
                DirectoryExists = False
                Exit Function
            ElseIf sPath.Length = 0 Then
                DirectoryExists = False
                Exit Function
            End If

            If sPath.IndexOf("?") <> -1 Then
                DirectoryExists = False
                Exit Function
            ElseIf sPath.StartsWith("::") Then
                'ショートカットファイル
                DirectoryExists = False
                Exit Function
            End If

            ' The root "/" keeps its separator (Windows' "C:\" keeps "C:").
            If sPath.Length > 1 AndAlso sPath.Substring(sPath.Length - 1, 1) = strPathSeparatorChar Then
                sPath = sPath.Substring(0, sPath.Length - 1)
            End If

            strHostName = String.Empty
            ' Paths shorter than three characters, such as "C:", cannot be host roots. OrElse
            ' sends them straight to FileSystem.DirectoryExists without calling
            ' IsHostNetWorkDrivePath.
            If sPath.Length < 3 OrElse Not (IsHostNetWorkDrivePath(sPath, strHostName)) Then
                Try
                    DirectoryExists = My.Computer.FileSystem.DirectoryExists(sPath)
                Catch
                    DirectoryExists = False
                End Try
                Exit Function
            End If

            If FlagPingSend = False Then
                '意味はないけれど、写真一覧表示の際、最新の情報に更新するために、ホスト名を渡している。
                'なぜならば、ZAQ環境下でビルド・ユーザー環境の問題とのこと

                If sPath.Substring(sPath.Length - 1, 1) <> strPathSeparatorChar Then
                    sPath = sPath & strPathSeparatorChar
                End If
                Dim pidlfq As IntPtr = IntPtr.Zero
                Dim relPidl As IntPtr = IntPtr.Zero
                ' GetPIDL succeeds only when the shell can resolve the host, so a PIDL coming back
                ' counts as "exists". Both PIDLs are freed at once because only success matters
                ' here.
                pidlfq = GetPIDL(sPath, relPidl)
                If pidlfq <> IntPtr.Zero Then
                    FreePIDL(pidlfq)
                    If relPidl <> IntPtr.Zero Then
                        FreePIDL(relPidl)
                    End If
                    DirectoryExists = True
                Else
                    DirectoryExists = False
                End If
            Else
                frmMain.ShowlblConnecting(True)
                ' Ping is synchronous and waits up to 3000 ms. The connecting label is shown
                ' before the ping and hidden after it, so the user sees why the program pauses.
                Dim FlagDirExists As Boolean = My.Computer.Network.Ping(strHostName, 3000)
                frmMain.HidelblConnecting()
                DirectoryExists = FlagDirExists
            End If
        Catch
            ' Any exception ends here. The label is hidden directly because the failure may have
            ' happened between ShowlblConnecting and HidelblConnecting.
            frmMain.lblConnecting.Visible = False
            DirectoryExists = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the shell's display name for a fully qualified PIDL, that is, the text the shell
    ''' shows for the item, which need not equal its file name. The caller keeps ownership of the
    ''' PIDL.
    ''' </summary>
    Public Function GetShellDisplayNameOf(ByVal pidlfq As IntPtr) As String
        Dim SHFI As ShellDll.SHFILEINFO = New ShellDll.SHFILEINFO
        Dim dwAttr As Integer
        Dim uFlags As Integer
        dwAttr = &H200 Or &H8
        uFlags = &H0
        ShellDll.SHGetFileInfo(pidlfq, uFlags, SHFI, ShellDll.cbFileInfo, dwAttr)

        GetShellDisplayNameOf = GetStrFromBufferA(SHFI.szDisplayName)

    End Function

    ''' <summary>
    ''' Classifies a path in three steps. A path starting with two separators is Network without any
    ''' drive access, a WPD device path is NoRootDirectory, and anything else is passed to
    ''' DriveInfo; any failure there also yields NoRootDirectory.
    ''' </summary>
    Public Function GetDriveType(ByVal sPath As String) As System.IO.DriveType
        Try

            If sPath <> String.Empty Then
                If sPath.Length >= 2 Then
                    If sPath.Substring(0, 2) = strPathSeparatorChar & strPathSeparatorChar Then
                        GetDriveType = IO.DriveType.Network
                        Exit Function
                    End If
                End If
            End If

        Catch
        End Try

        If mWPD.IsWPD(sPath) Then
            GetDriveType = IO.DriveType.NoRootDirectory
            Exit Function
        End If

        Try

            Dim di As New System.IO.DriveInfo(sPath)
            GetDriveType = di.DriveType
        Catch
            GetDriveType = System.IO.DriveType.NoRootDirectory
        End Try
    End Function

    ''' <summary>
    ''' Returns the extension with its dot, upper-cased: "a.jpeg" gives ".JPEG", "a.tar.gz" gives
    ''' ".GZ", and "README" gives an empty string. The extension checks in this module compare
    ''' against upper-case literals of this form.
    ''' </summary>
    Public Function GetKAKUTYOSI(ByVal strFilePath As String) As String

        If strFilePath = String.Empty Then
            GetKAKUTYOSI = String.Empty
        Else
            GetKAKUTYOSI = IO.Path.GetExtension(strFilePath).ToUpper
        End If
    End Function

    ''' <summary>
    ''' Loads PicFile into a GDI bitmap handle chosen by its upper-cased extension, returning 0 on
    ''' success and -1 on failure; bW, bH and bitCount are filled where the branch sets them. Any
    ''' exception sets hBitmap to 0 and returns -1. An extension not listed matches no Case, so the
    ''' function returns 0 and leaves hBitmap as passed in. The caller owns the returned handle.
    ''' </summary>
    Public Function DrawPic(ByVal PicFile As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, Optional ByVal flags As Boolean = False, Optional ByRef bW As Integer = 0, Optional ByRef bH As Integer = 0, _
    Optional ByRef bitCount As Integer = 0, Optional ByVal FlagThumbNail As Boolean = False) As Integer

        Dim bmp As Bitmap = Nothing
        Dim Rtn As Integer
        Dim Orientation As Integer
        Dim strExt As String

        Try
            Rtn = -1
            '2006/07/05追加
            strExt = IO.Path.GetExtension(PicFile).ToUpper
            Select Case strExt
                Case ".JPEG", ".JPG"
                    ' The native decoder receives the target size and flags. A non-zero return
                    ' means it failed, and the whole file is reloaded through System.Drawing.
                    ' Orientation starts at 0 (no change), and only the native call can set it, so
                    ' the fallback result is not rotated unless the native call reported a value.
                    Rtn = JPGPictureDraw(PicFile, hBitmap, PicW, PicH, flags, bW, bH, bitCount, Orientation)
                    If Rtn <> 0 Then
                        hBitmap = GethBitmapFromVBNET(PicFile, bW, bH, bitCount)
                    End If
                    ' CheckJPEGOrientation may return a new handle after deleting the old one, so
                    ' hBitmap is reassigned here. A 0 result means that either the load or the
                    ' rotation failed.
                    hBitmap = CheckJPEGOrientation(PicFile, hBitmap, Orientation, bW, bH)
                    If hBitmap = 0 Then
                        DrawPic = -1
                    Else
                        DrawPic = 0
                    End If
                    Exit Function


                Case ".TIF", ".TIFF"
                    ' A zero return is success and becomes DrawPic's result. Any other value
                    ' reloads the file through System.Drawing, which for a multi-page TIFF gives
                    ' the first frame.
                    Rtn = MakeTiffhBitmap(PicFile, hBitmap, -1, bW, bH, bitCount, 0)    '第二引数何ページ目かを表す　透過のほうはとりあえず０にしておく
                    If Rtn <> 0 Then
                        hBitmap = GethBitmapFromVBNET(PicFile, bW, bH, bitCount)
                        If hBitmap = 0 Then
                            DrawPic = -1
                            Exit Function
                        End If
                        DrawPic = 0
                    Else
                        DrawPic = Rtn
                    End If
                    Exit Function
                Case ".BMP", ".GIF", ".PNG"
                    ' The file is opened read-only. If the Bitmap cannot be built from the stream,
                    ' the stream is closed and -1 is returned.
                    Dim myStream As System.IO.FileStream = New System.IO.FileStream(PicFile, IO.FileMode.Open, IO.FileAccess.Read)
                    Try
                        bmp = New Bitmap(myStream)
                    Catch
                        myStream.Close()
                        DrawPic = -1
                        Exit Function
                    End Try
                    myStream.Close()
                    '20061003修正

                    If bmp Is Nothing Then
                        DrawPic = -1   '失敗
                        Exit Function
                    End If
                    Try
                        hBitmap = GdiHandles.HBitmapFromBitmap(bmp)
                    Catch
                        bmp.Dispose()
                        DrawPic = -1
                        Exit Function
                    End Try

                    If hBitmap = 0 Then
                        DrawPic = -1
                        Exit Function
                    End If
                    bW = bmp.Width
                    bH = bmp.Height
                    ' bitCount is set only for the five pixel formats listed. Any other format,
                    ' such as 4-bit indexed or 16-bit, leaves the caller's bitCount unchanged.
                    Dim myFormat As Imaging.PixelFormat
                    myFormat = bmp.PixelFormat

                    Select Case myFormat
                        Case Imaging.PixelFormat.Format1bppIndexed
                            bitCount = 1
                        Case Imaging.PixelFormat.Format24bppRgb
                            bitCount = 24
                        Case Imaging.PixelFormat.Format8bppIndexed
                            bitCount = 8
                        Case Imaging.PixelFormat.Format32bppArgb, Imaging.PixelFormat.Format32bppRgb
                            bitCount = 32
                    End Select
                    bmp.Dispose()
                    DrawPic = 0
                    Exit Function
                Case ".WEBP"
                    ' WebP goes to mWPD.GetHEICWebPhBitmap, which receives the thumbnail flag and
                    ' requested size and fills bW, bH and bitCount; a 0 handle counts as failure.
                    hBitmap = mWPD.GetHEICWebPhBitmap(PicFile, FlagThumbNail, PicW, PicH, bW, bH, bitCount)
                    If hBitmap = 0 Then

                        DrawPic = -1
                        Exit Function
                    Else
                        DrawPic = 0
                        Exit Function
                    End If

                ' For thumbnails with the HEVC flag set, the shared thumbnail object is tried
                ' first with width PicW, and mWPD is used only when it returns 0. A successful
                ' first try leaves bW, bH and bitCount as the caller passed them. Full-size HEIC
                ' and HEIF images always go through mWPD.
                Case ".HEIC", ".HEIF"
                    If FlagThumbNail Then
                        If cPublicVar.m_FlagHEVCInstalled Then
                            hBitmap = cPublicVar.m_clsThumbNail.GetThumbnailImage(PicFile, PicW)
                            If hBitmap = 0 Then
                                hBitmap = mWPD.GetHEICWebPhBitmap(PicFile, FlagThumbNail, PicW, PicH, bW, bH, bitCount)
                            End If
                        Else
                            hBitmap = mWPD.GetHEICWebPhBitmap(PicFile, FlagThumbNail, PicW, PicH, bW, bH, bitCount)
                        End If
                    Else
                        hBitmap = mWPD.GetHEICWebPhBitmap(PicFile, FlagThumbNail, PicW, PicH, bW, bH, bitCount)
                    End If

                    If hBitmap = 0 Then
                        DrawPic = -1
                        Exit Function
                    Else
                        DrawPic = 0
                        Exit Function
                    End If
            End Select
        Catch
            hBitmap = 0
            DrawPic = -1
        End Try
    End Function

    ''' <summary>
    ''' Exchanges the two values. CheckJPEGOrientation calls it after quarter turns so the reported
    ''' width and height follow the rotated bitmap.
    ''' </summary>
    Public Sub Swap(ByRef bW As Integer, ByRef bH As Integer)
        Dim intTmp As Integer          '一時待避用
        intTmp = bW
        bW = bH
        bH = intTmp
    End Sub

    ''' <summary>
    ''' Applies an Exif Orientation value to hBitmap and returns the handle to use. Flips keep the
    ''' same handle (their return is ignored). A rotation that returns a new handle causes the old
    ''' one to be deleted, and bW and bH are swapped for quarter turns but not for the half turn. A
    ''' rotation that returns 0 leaves the original handle in use. A 0 handle, or a value outside
    ''' 0–8 (which leaves Rtn at 0), returns 0.
    ''' </summary>
    Private Function CheckJPEGOrientation(ByVal PicFile As String, ByVal hBitmap As Integer, ByVal Orientation As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
        Dim Rtn As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer
        If hBitmap = 0 Then
            CheckJPEGOrientation = hBitmap
            Exit Function
        End If
        Select Case Orientation
            Case 0, 1
                'そのまま
                Rtn = hBitmap
            ' Value 2 mirrors left to right, 3 turns 180°, 4 mirrors top to bottom, 6 uses
            ' Rotate90 and 8 uses a 270° turn; 5 and 7 mirror first, then turn 270° or 90°
            ' respectively.
            Case 2
                FlipHorizontal(hBitmap, iWidth, iHeight)
                Rtn = hBitmap
            Case 3
                Rtn = Rotate180(hBitmap, iWidth, iHeight)
                If Rtn <> 0 Then
                    DeleteObject(hBitmap)
                Else
                    Rtn = hBitmap
                End If
            Case 4
                FlipVertical(hBitmap, iWidth, iHeight)
                Rtn = hBitmap
            Case 5
                ' For 5 and 7, the mirror is applied to the original handle first, so the rotation
                ' builds its new bitmap from the mirrored pixels, and the mirrored original is
                ' then deleted.
                FlipHorizontal(hBitmap, iWidth, iHeight)
                Rtn = RotateAnyAngleEx(hBitmap, 270, iWidth, iHeight)
                If Rtn <> 0 Then
                    DeleteObject(hBitmap)
                    Swap(bW, bH)
                Else
                    Rtn = hBitmap
                End If
            Case 6
                Rtn = Rotate90(hBitmap, iWidth, iHeight)
                If Rtn <> 0 Then
                    DeleteObject(hBitmap)
                    Swap(bW, bH)
                Else
                    Rtn = hBitmap
                End If
            Case 7
                FlipHorizontal(hBitmap, iWidth, iHeight)
                Rtn = Rotate90(hBitmap, iWidth, iHeight)
                If Rtn <> 0 Then
                    DeleteObject(hBitmap)
                    Swap(bW, bH)
                Else
                    Rtn = hBitmap
                End If
            Case 8
                Rtn = RotateAnyAngleEx(hBitmap, 270, iWidth, iHeight)
                If Rtn <> 0 Then
                    DeleteObject(hBitmap)
                    Swap(bW, bH)
                Else
                    Rtn = hBitmap
                End If
        End Select
        CheckJPEGOrientation = Rtn
    End Function


    '********************************************
    '関数名：GethBitmapFromVBNET
    '機能：ビットマップ・ファイルのパスを渡すとそのビットマップのデータをVBのビットマップとして読み込み、
    'そのビットマップのデータを元に描画のためのDIBSectionを作成し、ハンドルを返却する
    '引数：PicFile ファイル・パス
    '     bW:ビットマップの幅
    '     bH:ビットマップの高さ
    '     bitCount:ビットの深さ
    '返却値：himg:必要サイズでビットマップを描画するためのDIBSectionハンドル
    '      : ０異常終了
    '対象ファイル：bmp, gif, png, tiff
    '履歴：2006/09/28移行時、ファイルストリーム読込に変更(高精細tif画像の場合では jpgのようにビットマップハンドルを返却する
    'ことは不可能なため要注意、jpgはOK
    '移行確認：2014/03/03
    '********************************************
    Public Function GethBitmapFromVBNET(ByVal PicFile As String, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer

        ' The whole file is copied into a MemoryStream and the Bitmap is built from that, so the
        ' FileStream can be closed at once while the Bitmap keeps a stream of its own. The
        ' FileStream is opened outside the Try, so a missing or locked file raises to the caller;
        ' when the caller is DrawPic, its Catch returns -1. An image that cannot be decoded
        ' returns 0.
        Dim bmp As Bitmap = Nothing
        Dim myFormat As Imaging.PixelFormat
        Dim myStream As System.IO.FileStream = New System.IO.FileStream(PicFile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim ms As New System.IO.MemoryStream()
        myStream.CopyTo(ms)
        ms.Position = 0
        Try
            bmp = New Bitmap(ms)
        Catch

        End Try
        myStream.Close()
        If bmp Is Nothing Then
            GethBitmapFromVBNET = 0   '失敗
            Exit Function
        End If

        bW = bmp.Width
        bH = bmp.Height
        myFormat = bmp.PixelFormat

        ' The pixel format chooses the DIB builder used by GetDrawPichBitmap. Formats not listed,
        ' such as premultiplied 32-bit ARGB, leave bitCount as the caller passed it.
        Select Case myFormat
            Case Imaging.PixelFormat.Format1bppIndexed
                bitCount = 1
            Case Imaging.PixelFormat.Format24bppRgb
                bitCount = 24
            Case Imaging.PixelFormat.Format8bppIndexed
                bitCount = 8
            Case Imaging.PixelFormat.Format16bppGrayScale, Imaging.PixelFormat.Format16bppArgb1555, Imaging.PixelFormat.Format16bppRgb565, Imaging.PixelFormat.Format16bppRgb555
                bitCount = 16
            Case Imaging.PixelFormat.Format32bppRgb, Imaging.PixelFormat.Format32bppArgb
                bitCount = 32
            Case Imaging.PixelFormat.Format4bppIndexed
                bitCount = 4
            Case Imaging.PixelFormat.Format48bppRgb
                ' 48-bit and 64-bit images skip the DIB builders and are converted directly by
                ' GdiHandles.HBitmapFromBitmap; bitCount is reported as 48 (&H30) or 64 (&H40).
                Dim hImage As Integer = GdiHandles.HBitmapFromBitmap(bmp)
                bmp.Dispose()
                bmp = Nothing
                bitCount = &H30
                Return hImage
            Case Imaging.PixelFormat.Format64bppArgb
                Dim hImage As Integer = GdiHandles.HBitmapFromBitmap(bmp)
                bmp.Dispose()
                bmp = Nothing
                bitCount = &H40
                Return hImage
        End Select


        ' GetDrawPichBitmap disposes bmp, so the Bitmap cannot be used after this call.
        GethBitmapFromVBNET = GetDrawPichBitmap(bmp, bitCount)


    End Function
    ''' <summary>
    ''' Copies hBitmap into a new 24-bit DIB section of the same size with BitBlt, then deletes
    ''' hBitmap and zeroes the caller's variable through ByRef. If the DIB cannot be created, the
    ''' function returns 0 and leaves hBitmap alive and unchanged. bmp supplies only the resolution
    ''' values for the header; when it is Nothing they stay 0.
    ''' </summary>
    Private Function Convert24bitshBitmap(ByRef hBitmap As Integer, ByVal bmp As Bitmap) As Integer

        Dim myPicbox As Graphics = frmMain.PicPanel.CreateGraphics()
        Dim InfoHead As BITMAPINFO
        Dim Ptr As Integer
        Dim lhDC As Integer = GdiHandles.HdcFromGraphics(myPicbox)
        Dim bmp1 As BitmapEx
        Dim bmpW As Integer
        Dim bmpH As Integer
        Dim hDIBSection As Integer
        hDIBSection = 0
        Dim dsthdc As Integer
        Dim oldhBmp As Integer
        Dim hDCDib As Integer
        Dim hbmpNew As Integer
        GetBitmapObject(hBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bmp1)
        bmpW = bmp1.bmWidth              'ビットマップの幅ピクセル単位
        bmpH = bmp1.bmHeight             '高さもピクセル単位
        With InfoHead.bmiHeader
            .biSize = System.Runtime.InteropServices.Marshal.SizeOf(InfoHead.bmiHeader)
            .biWidth = bmpW
            .biHeight = bmpH
            .biBitCount = 24
            .biPlanes = 1
            .biCompression = 0
            If bmp Is Nothing = False Then
                .biXPelsPerMeter = CInt(bmp.HorizontalResolution)
                .biYPelsPerMeter = CInt(bmp.VerticalResolution)
            End If
        End With
        hDIBSection = CreateDIBSection(lhDC, InfoHead, DIB_RGB_COLORS, Ptr, Nothing, Nothing)

        If hDIBSection = 0 Then
            GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
            lhDC = 0
            myPicbox.Dispose()

            Return hDIBSection
        End If

        dsthdc = CreateCompatibleDC(lhDC)
        oldhBmp = SelectObject(dsthdc, hBitmap)
        hDCDib = CreateCompatibleDC(lhDC)
        hbmpNew = SelectObject(hDCDib, hDIBSection)

        BitBlt(hDCDib, 0, 0, bmpW, _
                bmpH, dsthdc, 0, 0, SRCCOPY)

        SelectObject(dsthdc, oldhBmp)
        DeleteDC(dsthdc)

        SelectObject(hDCDib, hbmpNew)
        DeleteDC(hDCDib)

        GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
        myPicbox.Dispose()

        DeleteObject(hBitmap)
        hBitmap = 0

        Convert24bitshBitmap = hDIBSection

    End Function
    ''' <summary>
    ''' Chooses the DIB builder by bitCount: 16 and above go to Get24bpphBitmap (which turns 32-bit
    ''' into 24-bit), 8 goes to Get8bpphBitmap, and 1 or 4 go to GetWithPalletBitmap. A positive
    ''' biHeight makes these DIBs bottom-up, while LockBits data begins with the top row. The
    ''' low-depth path flips bmp vertically with RotateFlip and then copies rows straight; the other
    ''' two pass rows to CopyMemoryUpSideDown. bmp is disposed at the end, and the caller's variable
    ''' then refers to a disposed object.
    ''' </summary>
    Public Function GetDrawPichBitmap(ByRef bmp As Bitmap, ByVal bitCount As Integer) As Integer
        Dim hBitmap As Integer
        If bitCount >= 16 Then
            hBitmap = Get24bpphBitmap(bmp, bitCount)
        ElseIf bitCount = 8 Then
            hBitmap = Get8bpphBitmap(bmp)
        Else
            bmp.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipY)
            If bmp Is Nothing Then
                GetDrawPichBitmap = 0
                Exit Function
            End If
            hBitmap = GetWithPalletBitmap(bmp, bitCount)
        End If
        bmp.Dispose()
        GetDrawPichBitmap = hBitmap
    End Function

    '24bppPNG,BMPなど
    '24230928透過検討中

    Private Function Get24bpphBitmap(ByVal bmp As Bitmap, ByVal bitCount As Integer) As Integer

        ' Builds a DIB section with bmp's own depth (16, 24 or 32), copies the locked rows into it
        ' with CopyMemoryUpSideDown, and returns its handle. A 32-bit result is then recopied into
        ' a 24-bit DIB by Convert24bitshBitmap, which deletes the 32-bit one. Return Nothing in an
        ' Integer function yields 0, and on failure any DIB already created is deleted first.
        Dim InfoHead As BITMAPINFO                              '
        Dim bmpD As System.Drawing.Imaging.BitmapData   'LockBits の返り値
        Dim Pal As Drawing.Imaging.ColorPalette
        Pal = bmp.Palette

        Dim myPicbox As Graphics = frmMain.PicPanel.CreateGraphics()
        Dim lhDC As Integer
        '24Bitsの場合
        Dim lngWidth As Integer
        Dim hDIBSection As Integer
        Dim Ptr As Integer
        hDIBSection = 0
        Try
            lhDC = GdiHandles.HdcFromGraphics(myPicbox)
            '色数の取得
            With InfoHead.bmiHeader
                .biSize = System.Runtime.InteropServices.Marshal.SizeOf(InfoHead.bmiHeader)
                .biWidth = bmp.Width
                .biHeight = bmp.Height
                .biBitCount = bitCount
                .biPlanes = 1
                .biCompression = 0
                .biXPelsPerMeter = CInt(bmp.HorizontalResolution)
                .biYPelsPerMeter = CInt(bmp.VerticalResolution)
                .biClrUsed = Pal.Entries.Length
                .biClrImportant = 0
            End With
            'メモリデバイスコンテキストにビットマップを作成する
            '（DIBセクション）
            hDIBSection = CreateDIBSection(lhDC, InfoHead, DIB_RGB_COLORS, Ptr, Nothing, Nothing)

            If hDIBSection = 0 Then
                GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
                lhDC = 0
                myPicbox.Dispose()
                Return Nothing
            End If
            '画像はピクセル単位の整数で格納されている
            '横幅(ピクセル) * カラービット数 ÷ 32 * 4 で計算する
            lngWidth = CInt(Math.Floor(Math.Floor(CDec(bmp.Width * bitCount + 31)) / 32L) * 4L)

            ' Row size in bytes is the bit width rounded up to a multiple of 32 bits: for 101
            ' pixels at 24 bits, (2424 + 31) / 32 = 76.7 → 76, × 4 = 304 bytes, one more than the
            ' 303 data bytes. GDI+ also pads rows to 4 bytes, so with a positive stride the source
            ' rows have the same size.
            bmpD = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadOnly, bmp.PixelFormat)

            CopyMemoryUpSideDown(Ptr, GdiHandles.HandleFromPointer(bmpD.Scan0), lngWidth, bmp.Height)

            bmp.UnlockBits(bmpD)


            GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
            lhDC = 0
            myPicbox.Dispose()

            ' Only 32-bit DIBs are recopied to 24 bits; 16-bit and 24-bit DIBs are returned as
            ' built.
            If bitCount = 32 Then
                Get24bpphBitmap = Convert24bitshBitmap(hDIBSection, bmp)
            Else
                Get24bpphBitmap = hDIBSection
            End If
        Catch
            If hDIBSection Then DeleteObject(hDIBSection)
            If lhDC Then GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
            Get24bpphBitmap = Nothing
        End Try

    End Function

    'gif,8bppPNGなど
    Public Function Get8bpphBitmap(ByVal bmp As Bitmap) As Integer
        ' Builds an 8-bit palette DIB. The header carries the palette size in biClrUsed, the rows
        ' are copied with CopyMemoryUpSideDown, and the .NET palette is written into the DIB's
        ' colour table while the DIB is selected into a memory DC. A bitmap with an empty palette
        ' is converted by GdiHandles.HBitmapFromBitmap instead. Failures return 0 after deleting
        ' any DIB already created.
        Dim InfoHead As BITMAPINFO
        Dim bmpD As System.Drawing.Imaging.BitmapData   'LockBits の返り値
        Dim Pal As Drawing.Imaging.ColorPalette
        Pal = bmp.Palette
        Dim sPal() As RGBQUAD
        Dim myPicbox As Graphics = frmMain.PicPanel.CreateGraphics()
        Dim lhDC As Integer
        '8Bitsの場合
        Dim lngWidth As Integer
        Dim hDIBSection As Integer
        Dim Ptr As Integer
        Dim L As Integer


        hDIBSection = 0


        Try
            '色数の取得
            Dim tmpBitCount As Integer = 8       '色数を調べる
            '色が設定されている場合は、パレットに従って
            'DIBSectionを生成する
            If GetUbound(Pal.Entries) >= 0 Then
                lhDC = GdiHandles.HdcFromGraphics(myPicbox)
                With InfoHead.bmiHeader
                    .biSize = System.Runtime.InteropServices.Marshal.SizeOf(InfoHead.bmiHeader)
                    .biWidth = bmp.Width
                    .biHeight = bmp.Height
                    .biBitCount = tmpBitCount
                    .biPlanes = 1
                    .biCompression = 0
                    .biXPelsPerMeter = CInt(bmp.HorizontalResolution)
                    .biYPelsPerMeter = CInt(bmp.VerticalResolution)
                    .biClrUsed = Pal.Entries.Length
                    .biClrImportant = 0
                End With

                'メモリデバイスコンテキストにビットマップを作成する
                '（DIBセクション）
                hDIBSection = CreateDIBSection(lhDC, InfoHead, DIB_PAL_COLORS, Ptr, Nothing, Nothing)

                If hDIBSection = 0 Then
                    GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
                    lhDC = 0
                    myPicbox.Dispose()

                    Return Nothing
                End If


                '画像はピクセル単位の整数で格納されている
                '横幅(ピクセル) * カラービット数 ÷ 32 * 4 で計算する
                lngWidth = CInt(Math.Floor(Math.Floor(CDec(bmp.Width * tmpBitCount + 31)) / 32L) * 4L)
                ' At 8 bits a 101-pixel row takes (808 + 31) / 32 = 26.2 → 26, × 4 = 104 bytes:
                ' 101 index bytes plus 3 padding bytes.
                bmpD = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadOnly, bmp.PixelFormat)
                CopyMemoryUpSideDown(Ptr, GdiHandles.HandleFromPointer(bmpD.Scan0), lngWidth, bmp.Height)
                bmp.UnlockBits(bmpD)

                ' Palette entries are copied into RGBQUAD order (blue, green, red). Alpha is
                ' dropped and rgbReserved stays 0, so a 256-entry palette fills indexes 0 to 255
                ' of the DIB's table.
                ReDim sPal(Pal.Entries.Length - 1)
                For L = 0 To Pal.Entries.Length - 1
                    With sPal(L)
                        .rgbRed = Pal.Entries(L).R
                        .rgbGreen = Pal.Entries(L).G
                        .rgbBlue = Pal.Entries(L).B
                    End With
                Next L
                Dim hMemDC As Integer
                Dim hBmp As Integer
                ' SetDIBColorTable works on the DIB selected into a DC, so the DIB is selected
                ' into a temporary memory DC for the call and deselected before that DC is
                ' deleted.
                hMemDC = CreateCompatibleDC(lhDC)
                hBmp = SelectObject(hMemDC, hDIBSection)

                SetDIBColorTable(hMemDC, 0, Pal.Entries.Length, sPal(0))

                SelectObject(hMemDC, hBmp)
                DeleteDC(hMemDC)

                GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
                lhDC = 0
                myPicbox.Dispose()

                Get8bpphBitmap = hDIBSection

            Else        '色設定がない場合(PNGはあるだろうけど)はBITMAPでロード
                Get8bpphBitmap = GdiHandles.HBitmapFromBitmap(bmp)
            End If
        Catch

            If hDIBSection Then DeleteObject(hDIBSection)
            If lhDC Then GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
            Get8bpphBitmap = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same construction as Get8bpphBitmap, but for any palette depth bpp; GetDrawPichBitmap uses
    ''' it for 1-bit and 4-bit images. The rows are copied as one block with CopyMemory rather than
    ''' reversed, so the bottom-up DIB is upright only because GetDrawPichBitmap flipped bmp
    ''' vertically beforehand.
    ''' </summary>
    Public Function GetWithPalletBitmap(ByVal bmp As Bitmap, ByVal bpp As Integer) As Integer

        Dim InfoHead As BITMAPINFO
        Dim bmpD As System.Drawing.Imaging.BitmapData   'LockBits の返り値
        Dim Pal As Drawing.Imaging.ColorPalette
        Pal = bmp.Palette
        Dim sPal() As RGBQUAD
        Dim myPicbox As Graphics = frmMain.PicPanel.CreateGraphics()
        Dim lhDC As Integer
        Dim lngWidth As Integer
        Dim hDIBSection As Integer
        Dim Ptr As Integer
        Dim L As Integer


        hDIBSection = 0


        Try
            '色数の取得
            '色が設定されている場合は、パレットに従って
            'DIBSectionを生成する
            If GetUbound(Pal.Entries) >= 0 Then
                lhDC = GdiHandles.HdcFromGraphics(myPicbox)
                With InfoHead.bmiHeader
                    .biSize = System.Runtime.InteropServices.Marshal.SizeOf(InfoHead.bmiHeader)
                    .biWidth = bmp.Width
                    .biHeight = bmp.Height
                    .biBitCount = bpp
                    .biPlanes = 1
                    .biCompression = 0
                    .biXPelsPerMeter = CInt(bmp.HorizontalResolution)
                    .biYPelsPerMeter = CInt(bmp.VerticalResolution)
                    .biClrUsed = Pal.Entries.Length
                    .biClrImportant = 0
                End With

                'メモリデバイスコンテキストにビットマップを作成する
                '（DIBセクション）
                hDIBSection = CreateDIBSection(lhDC, InfoHead, DIB_PAL_COLORS, Ptr, Nothing, Nothing)

                If hDIBSection = 0 Then
                    GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
                    lhDC = 0
                    myPicbox.Dispose()

                    Return Nothing
                End If

                bmpD = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Drawing.Imaging.ImageLockMode.ReadOnly, bmp.PixelFormat)

                '画像はピクセル単位の整数で格納されている
                ' 1ラインあたりのサイズは 
                ' 1ラインあたりのサイズ = RoundUp(画像の横のピクセル数 * bmiHeader.biBitCount / 32(DWORD)) *4
                ' 従って、1ライン当たりのバイト数 The number of bytes per line
                ' = 1ラインあたりのサイズ
                ' += 横のピクセル数 * bmiHeader.biBitCount / 8(byte)
                'というもので求めることができる

                lngWidth = CInt(Math.Floor((bmp.Width * bpp + 31) / 32) * 4)   ' 1ラインあたりのバイト数
                ' Row sizes for a 101-pixel row: at 1 bit, (101 + 31) / 32 = 4.1 → 4, × 4 = 16
                ' bytes; at 4 bits, (404 + 31) / 32 = 13.6 → 13, × 4 = 52 bytes. The copy moves
                ' lngWidth × height bytes in one piece, which matches the locked data because both
                ' sides pad rows to 4 bytes.
                CopyMemory(Ptr, bmpD.Scan0, lngWidth * bmp.Height)

                bmp.UnlockBits(bmpD)


                ReDim sPal(Pal.Entries.Length - 1)
                For L = 0 To Pal.Entries.Length - 1
                    With sPal(L)
                        .rgbRed = Pal.Entries(L).R
                        .rgbGreen = Pal.Entries(L).G
                        .rgbBlue = Pal.Entries(L).B
                    End With
                Next L
                Dim hMemDC As Integer
                Dim hBmp As Integer
                hMemDC = CreateCompatibleDC(lhDC)
                hBmp = SelectObject(hMemDC, hDIBSection)

                SetDIBColorTable(hMemDC, 0, Pal.Entries.Length, sPal(0))

                SelectObject(hMemDC, hBmp)
                DeleteDC(hMemDC)

                GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
                lhDC = 0
                myPicbox.Dispose()

                GetWithPalletBitmap = hDIBSection

            Else        '色設定がない場合
                GetWithPalletBitmap = GdiHandles.HBitmapFromBitmap(bmp)
            End If
        Catch
            If hDIBSection Then DeleteObject(hDIBSection)
            If lhDC Then GdiHandles.ReleaseHdcOf(myPicbox, lhDC)
            GetWithPalletBitmap = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Duplicates hBitmap into a new 24-bit DIB of the same size: the copy is painted white, then
    ''' BitBlt copies the source over it. The desktop DC serves as the reference for the memory DCs
    ''' and is released at the end. Returns the new handle, owned by the caller, or 0 when
    ''' CreateDIBSection fails; the source handle is left as it was.
    ''' </summary>
    Function CopyhBitmap(ByVal hBitmap As Integer) As Integer

        Dim hDesktop As Integer          'デスクトップのウィンドウハンドル
        Dim hDesktopDC As Integer        'デスクトップのデバイスコンテキスト
        Dim bmpDC As Integer             'コピー元のメモリデバイスコンテキスト
        Dim hOldSrcBmp As Integer
        Dim bmpInfo As BitmapEx
        Dim bmpW As Integer              '幅
        Dim bmpH As Integer              '高さ
        Dim InfoHead As BITMAPINFO
        Dim Ptr As Integer
        Dim DIBSec As Integer
        Dim OldBmp As Integer
        Dim rc As RECTEx
        Dim hBrush As Integer
        Dim hbr As Integer

        If hBitmap = 0 Then
            CopyhBitmap = 0
        End If

        hDesktop = mPrintPreview.GetDesktopWindow()
        hDesktopDC = mPrintPreview.GetDC(hDesktop)
        GetBitmapObject(hBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(BitmapEx)), bmpInfo)

        bmpW = bmpInfo.bmWidth              'ビットマップの幅ピクセル単位
        bmpH = bmpInfo.bmHeight             '高さもピクセル単位

        '24ビットのDIBセクションを作成する
        InfoHead.Initialize()
        With InfoHead.bmiHeader
            .biSize = System.Runtime.InteropServices.Marshal.SizeOf(InfoHead.bmiHeader)
            .biBitCount = 24
            .biHeight = bmpH
            .biWidth = bmpW
            .biPlanes = 1
            .biCompression = 0
        End With

        bmpDC = CreateCompatibleDC(hDesktopDC)
        hOldSrcBmp = SelectObject(bmpDC, hBitmap)

        DIBSec = CreateDIBSection(hDesktopDC, InfoHead, DIB_RGB_COLORS, Ptr, 0, 0)

        If DIBSec Then
            Dim myDstDC As Integer
            myDstDC = CreateCompatibleDC(hDesktopDC)
            OldBmp = SelectObject(myDstDC, DIBSec)

            '白で塗りつぶす
            SetRect(rc, 0, 0, bmpW, bmpH)

            hbr = CreateSolidBrush(RGB(255, 255, 255))
            hBrush = SelectObject(myDstDC, hbr)
            FillRect(myDstDC, rc, hbr)
            SelectObject(myDstDC, hBrush)           '元に戻す
            DeleteObject(hbr)

            SetStretchBltMode(myDstDC, STRETCH_HALFTONE)
            SetBrushOrgEx(myDstDC, 0, 0, CInt(Nothing))
            ' Copying into a 24-bit DIB converts any source depth, paletted or 32-bit, to plain
            ' RGB; the alpha channel of a 32-bit source is not kept.
            BitBlt(myDstDC, 0, 0, bmpW, _
                    bmpH, bmpDC, 0, 0, SRCCOPY)
            SelectObject(myDstDC, OldBmp)
            DeleteDC(myDstDC)

        End If

        SelectObject(bmpDC, hOldSrcBmp)
        DeleteDC(bmpDC)


        mPrintPreview.ReleaseDC(hDesktop, hDesktopDC)

        CopyhBitmap = DIBSec

    End Function

    ''' <summary>
    ''' bW and bH change only when the native GetPicInfo returns 0. Otherwise the caller's values
    ''' are left alone, so values set before the call serve as the fallback.
    ''' </summary>
    Public Sub GetPicSizeLong(ByVal strFilePath As String, ByRef bW As Integer, ByRef bH As Integer)
        Dim Rtn As Integer
        Dim pict As PictureInfo
        Rtn = JPGInfo(strFilePath, 0, 0, pict)

        If Rtn = 0 Then
            bW = pict.width
            bH = pict.height
        End If

    End Sub


    ''' <summary>
    ''' Linear search that returns the first value whose Tag equals tag, or Nothing. Each call walks
    ''' the whole profile, so every lookup in HEICWebPExifDataShow rescans it.
    ''' </summary>
    Public Function GetExifValue(ByVal myMagickExif As ImageMagick.ExifProfile, ByVal tag As ImageMagick.ExifTag) As ImageMagick.IExifValue
        ' 指定されたタグに対応する値を探す
        For Each exifValue In myMagickExif.Values
            If exifValue.Tag = tag Then
                Return exifValue
            End If
        Next
        ' 値が見つからない場合は null を返す
        Return Nothing
    End Function
    '2015/06/22
    Private Sub AddHEICExifItem(ByVal strTitle As String, ByVal strData As String, ByVal objListView As ListView)

        ' Adds one black title/value row; HEICWebPExifDataShow builds its red header rows inline
        ' instead.
        Dim lvitem As ListViewItem
        lvitem = New ListViewItem()
        lvitem.ForeColor = Color.FromArgb(0, 0, 0)
        lvitem.Text = strTitle
        lvitem.SubItems.Add(strData)
        objListView.Items.Add(lvitem)

    End Sub

    ''' <summary>
    ''' Lists a red file-name row, then reads the image with ImageMagick. When it has an Exif
    ''' profile, a red header and one row for each listed tag present follow, then GPS rows and a
    ''' block with image size and colour space. Except for the resolution and satellite lookups,
    ''' which have their own Try, any conversion error ends the whole display: the Catch clears the
    ''' list and shows one failure row. An image without Exif gets the "not found" rows.
    ''' </summary>
    Private Sub HEICWebPExifDataShow(ByVal strFilePath As String, ByVal strFileName As String, ByVal objListView As ListView)

        Dim strData As String
        Dim lvitem As ListViewItem
        Dim objLv As ListView
        Dim lRational As ImageMagick.Rational
        Dim lSignedRational As ImageMagick.SignedRational
        Dim intValue As Integer
        Dim flValue As Single

        Dim rationals As ImageMagick.Rational()  ' Rational 構造体の配列
        Dim lat_d As Integer
        Dim lat_m As Integer
        Dim lat_s As Single

        Try
            objLv = objListView
            ' BeginUpdate stops repainting until the matching EndUpdate; the Catch calls EndUpdate
            ' as well, so the list repaints on both paths.
            objLv.Items.Clear()
            objLv.BeginUpdate()

            lvitem = New ListViewItem()
            lvitem.ForeColor = Color.FromArgb(255, 0, 0)
            lvitem.Text = "ファイル名"
            lvitem.SubItems.Add(strFileName)
            objLv.Items.Add(lvitem)

            ' The Exif profile, width, height and colour space shown below all come from this
            ' single decoded image object.
            Dim myMagickImage As ImageMagick.IMagickImage = New ImageMagick.MagickImage(strFilePath)
            If myMagickImage IsNot Nothing Then
                Dim myMagickExif As ImageMagick.ExifProfile
                myMagickExif = myMagickImage.GetExifProfile

                If myMagickExif IsNot Nothing Then
                    lvitem = New ListViewItem()
                    lvitem.ForeColor = Color.FromArgb(255, 0, 0)
                    lvitem.Text = "(Exif 撮影情報)"
                    lvitem.SubItems.Add(String.Empty)
                    objLv.Items.Add(lvitem)
                    Dim exifValue As ImageMagick.IExifValue = Nothing

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Make)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("メーカー名", exifValue.GetValue, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Model)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("機種の名称", exifValue.GetValue, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.XResolution)
                    If exifValue IsNot Nothing Then
                        strData = String.Empty
                        Try
                            ' The resolution is shown as the raw fraction, for example 72/1. A
                            ' value of another type falls into the local Catch and shows an empty
                            ' value instead of ending the display.
                            lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                            strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString
                        Catch
                            strData = String.Empty
                        End Try

                        AddHEICExifItem("水平方向の解像度", strData, objListView)
                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.YResolution)
                    If exifValue IsNot Nothing Then
                        strData = String.Empty
                        Try
                            lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                            strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString
                        Catch
                            strData = String.Empty
                        End Try
                        AddHEICExifItem("垂直方向の解像度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ResolutionUnit)
                    If exifValue IsNot Nothing Then
                        ' cExifData helpers turn the numeric tag value into display text; these
                        ' rows pass the value converted to Integer.
                        strData = cExifData.GetResolutionUnit(CType(exifValue.GetValue, Integer))
                        AddHEICExifItem("解像度の単位", strData, objListView)
                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Software)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("ソフトウェア名", exifValue.GetValue, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.DateTimeOriginal)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("原画像の生成日時", TimeSeparatorChange(CType(exifValue.GetValue, String)), objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.DateTimeDigitized)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("ディジタルデータの生成日時", TimeSeparatorChange(CType(exifValue.GetValue, String)), objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.DateTime)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("ファイル変更日時", TimeSeparatorChange(CType(exifValue.GetValue, String)), objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Orientation)
                    If exifValue IsNot Nothing Then
                        ' Only the tag's presence is tested; the text shown is a fixed label
                        ' whatever value the tag holds.
                        strData = "正位置"
                        AddHEICExifItem("画像方向", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.CompressedBitsPerPixel)
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)

                        ' 4/1 gives 4 and the text "4bit/pixel, 1/6", the second part being 24
                        ' divided by the bits per pixel. CInt rounds first, so 5/2 shows as 2 (2.5
                        ' rounded to even) and "1/12".
                        intValue = CInt(lRational.Numerator / lRational.Denominator)

                        strData = intValue.ToString & "bit/pixel, 1/" & (24.0 / intValue).ToString
                        AddHEICExifItem("画像圧縮モード", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.MaxApertureValue)

                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        ' MaxApertureValue is an APEX value, and the F-number is 2^(value / 2):
                        ' 3/1 gives 2^1.5 = 2.83, shown as "F2.8".
                        strData = "F" & (Math.Round(2 ^ (flValue / 2), 1)).ToString("###0.0")
                        AddHEICExifItem("レンズ開放Ｆ値", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ISOSpeedRatings)

                    If exifValue IsNot Nothing Then

                        ' The value is read as a Short array, and only its first entry is shown.
                        strData = CType(exifValue.GetValue, Short()).First.ToString
                        AddHEICExifItem("ISO 感度", strData, objListView)
                    End If


                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ExposureTime)
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        ' Exposure time is shown as the stored fraction, for example 1/125,
                        ' followed by the seconds unit, without being reduced.
                        strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString & "秒"
                        AddHEICExifItem("露出時間", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ShutterSpeedValue)
                    If exifValue IsNot Nothing Then
                        lSignedRational = CType(exifValue.GetValue, ImageMagick.SignedRational)
                        flValue = CSng(lSignedRational.Numerator / lSignedRational.Denominator)
                        ' Shutter speed and the aperture, brightness and exposure-bias values
                        ' below are shown as raw APEX numbers with a Tv:, Av:, Bv: or Ev: prefix;
                        ' for example, 6.97 is shown as "Tv:7.0".
                        strData = "Tv:" & (Math.Round(flValue, 1)).ToString("###0.0")
                        AddHEICExifItem("シャッタースピード", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.FNumber)

                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        ' FNumber already holds the F-number, so 28/10 gives 2.8 and "F2.8".
                        strData = "F" & (Math.Round(flValue, 1)).ToString("###0.0")
                        AddHEICExifItem("レンズＦ値", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ApertureValue)

                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        strData = "Av:" & (Math.Round(flValue, 2)).ToString("###0.00")
                        AddHEICExifItem("絞り値", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.BrightnessValue)

                    If exifValue IsNot Nothing Then
                        lSignedRational = CType(exifValue.GetValue, ImageMagick.SignedRational)
                        flValue = CSng(lSignedRational.Numerator / lSignedRational.Denominator)
                        strData = "Bv:" & (Math.Round(flValue, 2)).ToString("###0.00")
                        AddHEICExifItem("被写体の輝度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ExposureBiasValue)

                    If exifValue IsNot Nothing Then

                        lSignedRational = CType(exifValue.GetValue, ImageMagick.SignedRational)
                        flValue = CSng(lSignedRational.Numerator / lSignedRational.Denominator)
                        strData = "Ev:" & (Math.Round(flValue, 2)).ToString("###0.00")
                        AddHEICExifItem("露出補正値", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ExposureProgram)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetExposureProgram(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("露出プログラム", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.MeteringMode)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetMeteringMode(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("測光方式", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.LightSource)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetLightSource(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("光源", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Flash)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetFlash(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("フラッシュ", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.SubjectDistance)

                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        ' Distance is shown in metres with one decimal, for example 35/10 gives
                        ' "3.5m".
                        strData = (Math.Round(flValue, 1)).ToString("###0.0") & "m"
                        AddHEICExifItem("被写体距離", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.SubjectDistanceRange)

                    If exifValue IsNot Nothing Then

                        strData = CType(cExifData.GetSubjectDistanceRange(CType(exifValue.GetValue, Integer)), String)

                        AddHEICExifItem("被写体距離範囲", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.FocalLength)
                    ' focalLength keeps the lens focal length for the 35 mm estimate below. It
                    ' stays 0 when the tag is missing, which prevents the estimate.
                    Dim focalLength As Double = 0.0
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        focalLength = flValue
                        strData = (Math.Round(flValue, 1)).ToString("###0.0") & "mm"
                        AddHEICExifItem("レンズ焦点距離", strData, objListView)
                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.FocalLengthIn35mmFilm)
                    If exifValue IsNot Nothing Then

                        intValue = CType(exifValue.GetValue, Integer)
                        strData = intValue.ToString & "mm"
                        AddHEICExifItem("35mm換算焦点距離", strData, objListView)
                    Else

                        ' When the 35 mm equivalent tag is missing, it is estimated. Each pixel
                        ' dimension divided by the focal-plane resolution per millimetre gives one
                        ' sensor side; the unit is 25.4 mm when the unit tag is 2 (inches in Exif)
                        ' and 10 mm otherwise. The fixed constant divided by the sensor diagonal,
                        ' times the focal length, is rounded to whole millimetres. The unit tag
                        ' must exist, and both pixel dimensions, both resolutions and the focal
                        ' length must be non-zero.
                        Dim dominoX As Double
                        Dim dominoY As Double
                        Dim domino As Double = 10.0
                        exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.FocalPlaneResolutionUnit)
                        If exifValue IsNot Nothing Then
                            If exifValue.GetValue = 2 Then
                                domino = 25.4
                            Else
                                domino = 10.0
                            End If

                            Dim exifPixelWidth As Long = 0
                            Dim exifPixelHeight As Long = 0
                            Dim focalPlaneXResolution As Double = 0.0
                            Dim focalPlaneYResolution As Double = 0.0

                            exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.PixelXDimension)
                            If exifValue IsNot Nothing Then

                                Dim lnum As ImageMagick.Number
                                lnum = CType(exifValue.GetValue, ImageMagick.Number)
                                exifPixelWidth = CUInt(lnum)
                            End If
                            exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.PixelYDimension)
                            If exifValue IsNot Nothing Then
                                Dim lnum As ImageMagick.Number
                                lnum = CType(exifValue.GetValue, ImageMagick.Number)
                                exifPixelHeight = CUInt(lnum)
                            End If
                            exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.FocalPlaneXResolution)
                            If exifValue IsNot Nothing Then
                                lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                                focalPlaneXResolution = CSng(lRational.Numerator / lRational.Denominator)
                            End If
                            exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.FocalPlaneYResolution)
                            If exifValue IsNot Nothing Then
                                lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                                focalPlaneYResolution = CSng(lRational.Numerator / lRational.Denominator)
                            End If
                            If exifPixelWidth <> 0 And _
                               exifPixelHeight <> 0 And _
                               focalPlaneXResolution <> 0.0 And _
                               focalPlaneYResolution <> 0.0 And _
                                   focalLength <> 0.0 Then
                                ' Example: 4000 × 3000 pixels at 1000 per inch give dominoX = 4000
                                ' / (1000 / 25.4) = 101.6 and dominoY = 76.2, a diagonal of 127.
                                ' With a 50 mm lens, 43.2666 / 127 × 50 = 17.03, which is shown as
                                ' 17 mm.
                                dominoX = exifPixelWidth / (focalPlaneXResolution / domino)
                                dominoY = exifPixelHeight / (focalPlaneYResolution / domino)
                                strData = System.Math.Round((43.266615305567875 / System.Math.Sqrt(dominoX * dominoX + dominoY * dominoY)) * focalLength).ToString + "mm (推定値)"

                                AddHEICExifItem("35mm換算焦点距離", strData, objListView)

                            End If
                        End If


                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.DigitalZoomRatio)
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        strData = (Math.Round(flValue, 1)).ToString("###0.0")
                        AddHEICExifItem("デジタルズーム比", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ExposureMode)
                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetExposureMode(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("露出モード", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.WhiteBalance)
                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetWhiteBalance(CType(exifValue.GetValue, Integer))
                        AddHEICExifItem("ホワイトバランス", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.SceneCaptureType)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetSceneCaptureType(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("撮影シーンタイプ", strData, objListView)
                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.ImageUniqueID)
                    If exifValue IsNot Nothing Then
                        strData = CType(exifValue.GetValue, String)
                        AddHEICExifItem("画像ユニークID", strData, objListView)
                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GainControl)
                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetGainControl(CType(exifValue.GetValue, Integer))
                        AddHEICExifItem("ゲイン制御", strData, objListView)
                    End If

                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Contrast)
                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetContrast(CType(exifValue.GetValue, Integer))
                        AddHEICExifItem("撮影時のコントラスト", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Saturation)
                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetSaturation(CType(exifValue.GetValue, Integer))
                        AddHEICExifItem("撮影時の彩度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.Sharpness)
                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetSharpness(CType(exifValue.GetValue, Integer))

                        AddHEICExifItem("撮影時のシャープネス", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSLatitude)
                    ' The spacer row and red GPS header are added only when a latitude exists. The
                    ' GPS tags below are read regardless, so GPS rows without a latitude appear
                    ' under the camera section.
                    If exifValue IsNot Nothing Then
                        lvitem = New ListViewItem()

                        lvitem.Text = Space(1)
                        lvitem.SubItems.Add(Space(1))
                        objLv.Items.Add(lvitem)
                        lvitem = New ListViewItem()
                        lvitem.ForeColor = Color.FromArgb(255, 0, 0)
                        lvitem.Text = "(GPS情報)"
                        lvitem.SubItems.Add(String.Empty)
                        objLv.Items.Add(lvitem)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSVersionID)
                    If exifValue IsNot Nothing Then
                        Dim tmpVersion() As Byte

                        tmpVersion = CType(exifValue.GetValue, Byte())
                        strData = tmpVersion(0).ToString & "." & tmpVersion(1).ToString & "." & _
                                  tmpVersion(2).ToString & "." & tmpVersion(3).ToString
                        AddHEICExifItem("GPSタグのバージョン", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSLatitudeRef)
                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetGPSLatitudeRef(CType(exifValue.GetValue, String))

                        AddHEICExifItem("緯度の南北", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSLatitude)
                    If exifValue IsNot Nothing Then

                        rationals = CType(exifValue.GetValue, ImageMagick.Rational())
                        ' Degrees are rounded to a whole number, fractional minutes are carried into
                        ' the seconds, and seconds are rounded to three decimals. Example: 35/1, 39/1
                        ' and 2938/100 give 35度39分29.380秒.
                        lat_d = CInt(rationals(0).Numerator / rationals(0).Denominator)
                        lat_m = Fix(rationals(1).Numerator / rationals(1).Denominator)
                        lat_s = CSng(Math.Round(rationals(2).Numerator / rationals(2).Denominator + (rationals(1).Numerator / rationals(1).Denominator - lat_m) * 60, 3))

                        strData = lat_d.ToString & "度" & lat_m.ToString & "分" & lat_s.ToString("###0.000") & "秒"
                        AddHEICExifItem("緯度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSLongitudeRef)
                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetGPSLongtitudeRef(CType(exifValue.GetValue, String))

                        AddHEICExifItem("経度の東西", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSLongitude)
                    If exifValue IsNot Nothing Then

                        rationals = CType(exifValue.GetValue, ImageMagick.Rational())
                        ' Longitude uses the same degree, minute and carried-second conversion as
                        ' the latitude above.
                        lat_d = CInt(rationals(0).Numerator / rationals(0).Denominator)
                        lat_m = Fix(rationals(1).Numerator / rationals(1).Denominator)
                        lat_s = CSng(Math.Round(rationals(2).Numerator / rationals(2).Denominator + (rationals(1).Numerator / rationals(1).Denominator - lat_m) * 60, 3))

                        strData = lat_d.ToString & "度" & lat_m.ToString & "分" & lat_s.ToString("###0.000") & "秒"
                        AddHEICExifItem("経度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSAltitudeRef)
                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetGPSAltitudeRef(CType(exifValue.GetValue, Integer))
                        AddHEICExifItem("高度の基準", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSAltitude)
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        flValue = CSng(lRational.Numerator / lRational.Denominator)
                        strData = (Math.Round(flValue, 2)).ToString("###0.00")
                        AddHEICExifItem("高度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSTimestamp)
                    If exifValue IsNot Nothing Then
                        rationals = CType(exifValue.GetValue, ImageMagick.Rational())
                        ' 12/1, 34/1 and 5600/100 give "12時34分56秒". Hours and minutes are rounded
                        ' with CInt, while seconds keep their fraction. The text contains no
                        ' colon, so TimeSeparatorChange returns it unchanged.
                        lat_d = CInt(rationals(0).Numerator / rationals(0).Denominator)
                        lat_m = CInt(rationals(1).Numerator / rationals(1).Denominator)
                        lat_s = CSng(rationals(2).Numerator / rationals(2).Denominator)

                        strData = lat_d.ToString & "時" & lat_m.ToString & "分" & lat_s.ToString & "秒"
                        AddHEICExifItem("GPSの時間(原子時計) UTC", TimeSeparatorChange(strData), objListView)

                    End If
                    ' Satellites have their own Try, so an unexpected value type here drops only
                    ' this row.
                    Try
                        exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSSatellites)
                        If exifValue IsNot Nothing Then
                            strData = CType(exifValue.GetValue, String)
                            AddHEICExifItem("測位に使用したGPS衛星の情報", strData, objListView)
                        End If
                    Catch
                    End Try
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSStatus)

                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetGPSStatus(CType(exifValue.GetValue, String))
                        AddHEICExifItem("GPS受信機の状態", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSStatus)
                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetGPSMeasureMode(CType(exifValue.GetValue, String))
                        AddHEICExifItem("GPSの測位モード", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSDOP)

                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString
                        AddHEICExifItem("測位の信頼性", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSSpeedRef)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetGPSSpeedRef(CType(exifValue.GetValue, String))

                        AddHEICExifItem("GPS受信機の移動速度単位", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSSpeed)
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString
                        AddHEICExifItem("GPS受信機の移動速度", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSTrackRef)

                    If exifValue IsNot Nothing Then

                        strData = cExifData.GetGPSTrackRef(CType(exifValue.GetValue, String))

                        AddHEICExifItem("GPS受信機の進行方向の基準", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSTrack)

                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString
                        AddHEICExifItem("進行方向", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSImgDirectionRef)

                    If exifValue IsNot Nothing Then
                        strData = cExifData.GetGPSTrackRef(CType(exifValue.GetValue, String))
                        AddHEICExifItem("撮影方向の基準", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSImgDirection)
                    If exifValue IsNot Nothing Then
                        lRational = CType(exifValue.GetValue, ImageMagick.Rational)
                        strData = lRational.Numerator.ToString & "/" & lRational.Denominator.ToString
                        AddHEICExifItem("撮影方向", strData, objListView)
                    End If
                    exifValue = GetExifValue(myMagickExif, ImageMagick.ExifTag.GPSMapDatum)
                    If exifValue IsNot Nothing Then
                        AddHEICExifItem("測位に用いた地図データ", CType(exifValue.GetValue, String), objListView)
                    End If

                    ' This routine serves WebP as well, and the block header text is the same for
                    ' both formats.
                    lvitem = New ListViewItem()
                    lvitem.Text = Space(1)
                    lvitem.SubItems.Add(Space(1))
                    objLv.Items.Add(lvitem)
                    lvitem = New ListViewItem()
                    lvitem.ForeColor = Color.FromArgb(255, 0, 0)
                    lvitem.Text = "(HEICファイル情報)"
                    lvitem.SubItems.Add(String.Empty)
                    objLv.Items.Add(lvitem)
                    AddHEICExifItem("画像サイズ", myMagickImage.Width.ToString() & " × " & myMagickImage.Height.ToString(), objListView)
                    AddHEICExifItem("カラースペース", myMagickImage.ColorSpace.ToString(), objListView)


                Else
                    ' The image is disposed before the jump, and the rows at noexif then report
                    ' that no Exif profile was found.
                    myMagickImage.Dispose()
                    GoTo noexif
                End If
                myMagickImage.Dispose()

                objLv.EndUpdate()
                Exit Sub
            End If
' Reached by GoTo from the branch above; these rows follow the red file-name row added at the
' start.
noexif:
            lvitem = New ListViewItem()
            lvitem.Text = Space(1)
            lvitem.SubItems.Add("Exif情報が見つかりません")
            objLv.Items.Add(lvitem)

            lvitem = New ListViewItem()
            lvitem.Text = Space(1)
            lvitem.SubItems.Add(Space(1))
            objLv.Items.Add(lvitem)

            objLv.EndUpdate()
            objLv = Nothing
        Catch
            ' Any error clears every row, including the file name, and leaves a single failure
            ' row.
            objListView.Items.Clear()
            lvitem = New ListViewItem()
            lvitem.Text = Space(1)
            lvitem.SubItems.Add("Exif情報が取得できません。")
            objListView.Items.Add(lvitem)
            objListView.EndUpdate()

        End Try
    End Sub

    ''' <summary>
    ''' Finds the first position where the four given byte values occur in sequence and returns it
    ''' through exifIndex. The loop stops at Length − 4 so data(i + 3) is always in range, and
    ''' arrays shorter than four bytes are not scanned. "Not found" also gives 0, so a match at
    ''' index 0 looks the same as no match.
    ''' </summary>
    Private Sub GetExifStartIndex(ByVal data As Byte(), ByRef exifIndex As Integer)
        exifIndex = 0
        For i As Integer = 0 To data.Length - 4
            If data(i) = &H45 And data(i + 1) = &H78 And data(i + 2) = &H69 And data(i + 3) = &H66 Then
                exifIndex = i
                Exit For
            End If
        Next
    End Sub
    '移行確認中20070307
    Private Sub JPEGExifDataShow(ByVal strFilePath As String, ByVal strFileName As String, ByVal objListView As ListView)
        ' Fetches two texts from the native library, the Exif data and the JPEG file information,
        ' as lines of the form "title:value" ending in CR LF, and adds one row per line. Each
        ' native function is called twice: first with Nothing to learn the size, then with a
        ' buffer of that size plus 100 null characters. Section lines are shown in red, and the
        ' GPS section is preceded by a blank spacer row.
        Dim lvitem As ListViewItem
        Dim objLv As ListView
        Dim intExifSize As Integer
        Dim intCR As Integer
        Dim intStartIndex As Integer
        Dim strElement As String
        Dim intColon As Integer
        Dim strData As String
        Dim strTitle As String
        Dim intDataSize As Integer

        Try
            objLv = objListView
            objLv.Items.Clear()
            objLv.BeginUpdate()

            'ファイル名をEXIF上にも設定
            lvitem = New ListViewItem()
            lvitem.ForeColor = Color.FromArgb(255, 0, 0)
            lvitem.Text = "ファイル名"
            lvitem.SubItems.Add(strFileName)
            objLv.Items.Add(lvitem)

            intExifSize = GetExifInfo(strFilePath, Nothing)

            '返却されるデータサイズにしたがってバッファを確保
            strExifInfo = New String(vbNullChar, intExifSize + 100)
            intDataSize = GetExifInfo(strFilePath, strExifInfo)

            If intDataSize <> 0 Then
                intStartIndex = 0
                Do
                    ' Each line ends at a CR, and the next one starts two characters later,
                    ' skipping the LF. The loop stops when no CR is left or the start passes the
                    ' returned data size, so text after the last CR is not listed.
                    intCR = strExifInfo.IndexOf(ControlChars.Cr, intStartIndex)
                    If intCR = -1 Then Exit Do
                    strElement = strExifInfo.Substring(intStartIndex, intCR - intStartIndex)
                    ' Only the first colon separates title from value, so a value containing
                    ' colons, such as a time, keeps them: "T:12:34" gives title "T" and value
                    ' "12:34".
                    intColon = strElement.IndexOf(":")
                    If intColon <> -1 Then
                        strTitle = strElement.Substring(0, intColon).Trim
                        strData = strElement.Substring(intColon + 1).Trim
                    Else
                        strTitle = strElement
                        strData = String.Empty
                    End If
                    If strTitle = "(Exif 撮影情報)" Then
                        lvitem = New ListViewItem()
                        lvitem.ForeColor = Color.FromArgb(255, 0, 0)
                        lvitem.Text = strTitle
                        lvitem.SubItems.Add(strData)
                        objLv.Items.Add(lvitem)
                    ElseIf strTitle = "(GPS情報)" Then
                        lvitem = New ListViewItem()
                        lvitem.Text = Space(1)
                        lvitem.SubItems.Add(Space(1))
                        objLv.Items.Add(lvitem)
                        lvitem = New ListViewItem()
                        lvitem.ForeColor = Color.FromArgb(255, 0, 0)
                        lvitem.Text = strTitle
                        lvitem.SubItems.Add(strData)
                        objLv.Items.Add(lvitem)
                    Else
                        If strTitle = "原画像の生成日時" Then
                            strData = TimeSeparatorChange(strData)
                        ElseIf strTitle = "ディジタルデータの生成日時" Then
                            strData = TimeSeparatorChange(strData)
                        ElseIf strTitle = "ファイル変更日時" Then
                            strData = TimeSeparatorChange(strData)
                        ElseIf (strTitle = "緯度" Or strTitle = "経度") And m_DegUnit = EnumDegUnit.MM_D Then
                            ' With decimal-degree display selected, GetDegree converts the text:
                            ' "35度39分29.38秒" becomes "35.658161度".
                            strData = GetDegree(strData) & "度"
                        End If

                        lvitem = New ListViewItem()
                        lvitem.ForeColor = Color.FromArgb(0, 0, 0)
                        lvitem.Text = strTitle
                        lvitem.SubItems.Add(strData)
                        objLv.Items.Add(lvitem)
                    End If
                    intStartIndex = intCR + 2
                Loop While intStartIndex <= intDataSize
                ' strExifInfo is reset to empty after each pass and reallocated to the needed size
                ' before the next native call.
                strExifInfo = String.Empty
                lvitem = New ListViewItem()
                lvitem.Text = Space(1)
                lvitem.SubItems.Add(Space(1))
                objLv.Items.Add(lvitem)
            Else
                lvitem = New ListViewItem()
                lvitem.Text = Space(1)
                lvitem.SubItems.Add("Exif情報が見つかりません")
                objLv.Items.Add(lvitem)

                lvitem = New ListViewItem()
                lvitem.Text = Space(1)
                lvitem.SubItems.Add(Space(1))
                objLv.Items.Add(lvitem)

            End If

            'JPEG情報の取得
            'ファイルの大きさなどを表示する
            intExifSize = GetJPEGFileInfo(strFilePath, Nothing)

            '返却されるデータサイズにしたがってバッファを確保
            strExifInfo = New String(vbNullChar, intExifSize + 100)
            intDataSize = GetJPEGFileInfo(strFilePath, strExifInfo)

            If intDataSize <> 0 Then
                intStartIndex = 0
                Do
                    intCR = strExifInfo.IndexOf(ControlChars.Cr, intStartIndex)
                    If intCR = -1 Then Exit Do
                    strElement = strExifInfo.Substring(intStartIndex, intCR - intStartIndex)
                    intColon = strElement.IndexOf(":")
                    If intColon <> -1 Then
                        strTitle = strElement.Substring(0, intColon).Trim
                        strData = strElement.Substring(intColon + 1).Trim
                    Else
                        strTitle = strElement
                        strData = String.Empty
                    End If
                    lvitem = New ListViewItem()
                    If strTitle = "(JPEGファイル情報)" Then
                        lvitem.ForeColor = Color.FromArgb(255, 0, 0)
                    Else
                        lvitem.ForeColor = Color.FromArgb(0, 0, 0)
                    End If
                    lvitem.Text = strTitle
                    lvitem.SubItems.Add(strData)
                    objLv.Items.Add(lvitem)
                    intStartIndex = intCR + 2
                Loop While intStartIndex <= intDataSize
                strExifInfo = String.Empty
            End If
            objLv.EndUpdate()
            objLv = Nothing
        Catch
            lvitem = New ListViewItem()
            lvitem.Text = Space(1)
            lvitem.SubItems.Add("Exif情報が取得できません。")
            objListView.Items.Add(lvitem)
            objListView.EndUpdate()
        End Try
    End Sub


    '関数名：ExifDataShow
    '機能：指定されたファイルパスのEXIF情報を返却する
    Sub ExifDataShow(ByVal strFilePath As String, ByVal strFileName As String, ByVal objListView As ListView)
        ' Clears the list, then picks a reader by extension: JPEG goes to the native reader
        ' through JPEGExifDataShow, HEIC, HEIF and WebP go to HEICWebPExifDataShow, and any other
        ' type gets one row saying there is no Exif. For a JPEG whose path fails
        ' cCheckShiftJIF.CheckShiftJIS, the file is first renamed to a free numbered name from
        ' GetOneAndOnlyName in the same folder, read under that name, and renamed back afterwards.
        Dim lvitem As ListViewItem
        Dim strExt As String

        '当該ファイル名を保存する一時バッファー
        Dim strTmpOldFilePath As String = String.Empty
        '既存のファイル名を保存するバッファー
        Dim strExistingFilePath As String

        strExt = GetKAKUTYOSI(strFilePath)
        objListView.Items.Clear()
        If strExt = ".JPEG" Or strExt = ".JPG" Then
            If cCheckShiftJIF.CheckShiftJIS(strFilePath) = False Then

                strTmpOldFilePath = strFilePath


                ' GetOneAndOnlyName returns String.Empty when no free name exists; the file is
                ' then read under its own path without renaming.
                strExistingFilePath = GetOneAndOnlyName(strFilePath)
                If strExistingFilePath <> String.Empty Then

                    'ファイル名の取得（拡張名を除く）＝変更後のファイル名

                    Dim FileName As String = IO.Path.GetFileName(strExistingFilePath)

                    cPublicVar.SafelyFileReName(strFilePath, FileName, False)
                    ' The new path is used only if the renamed file exists afterwards; otherwise
                    ' the original path is read. The file gets its name back once it is read.
                    If My.Computer.FileSystem.FileExists(strExistingFilePath) = True Then
                        strFilePath = strExistingFilePath
                    Else
                        strFilePath = strTmpOldFilePath
                    End If
                End If
            End If
            'Exif情報表示
            '移行確認中20070307
            JPEGExifDataShow(strFilePath, strFileName, objListView)
            ' The rename back runs only when a temporary name was actually used, that is, when
            ' strTmpOldFilePath is set and the path that was read differs from it.
            If strTmpOldFilePath <> String.Empty And strFilePath <> strTmpOldFilePath Then
                cPublicVar.SafelyFileReName(strFilePath, IO.Path.GetFileName(strTmpOldFilePath), False)
            End If

        ElseIf strExt = ".WEBP" Then
            HEICWebPExifDataShow(strFilePath, strFileName, objListView)
        ElseIf strExt = ".HEIC" Or strExt = ".HEIF" Then
            '追加
            HEICWebPExifDataShow(strFilePath, strFileName, objListView)
        Else
            lvitem = New ListViewItem()
            lvitem.Text = Space(1)
            lvitem.SubItems.Add("Exif情報はありません")
            objListView.Items.Add(lvitem)
        End If
    End Sub

    Public Function TimeSeparatorChange(ByVal strData As String) As String
        Dim intIndex As Integer
        Dim strTmp1 As String
        Dim strTmp2 As String
        ' Replaces the first two colons with slashes and leaves the rest alone: "aaaa:bb:cc
        ' dd:ee:ff" becomes "aaaa/bb/cc dd:ee:ff". A string with no colon is returned unchanged,
        ' and one with a single colon has only that colon replaced.
        intIndex = strData.IndexOf(":", 0)
        If intIndex = -1 Then
            TimeSeparatorChange = strData
            Exit Function
        End If
        strTmp1 = strData.Substring(0, intIndex)
        strTmp2 = strData.Substring(intIndex + 1)
        strData = strTmp1 & "/" & strTmp2

        intIndex = strData.IndexOf(":", 0)
        If intIndex = -1 Then
            TimeSeparatorChange = strData
            Exit Function
        End If
        strTmp1 = strData.Substring(0, intIndex)
        strTmp2 = strData.Substring(intIndex + 1)
        TimeSeparatorChange = strTmp1 & "/" & strTmp2

    End Function
    '関数名：GetOneAndOnlyName
    '機能：ファイル名変更の時などに、ユニークな名前を返却する
    '戻り値：成功時：ユニークな名前、失敗時：String.Empty
    Public Function GetOneAndOnlyName(ByVal strFilePath As String) As String
        ' Returns a numbered file name that does not yet exist in the same folder as strFilePath,
        ' keeping its extension with the original case. Numbers 1 to 1000 are tried in order and
        ' the first free one wins; when the first two are taken, the third is returned. If all
        ' 1000 exist, String.Empty is returned.
        Dim i As Integer
        Dim strFolderName As String
        Dim strExt As String

        strExt = IO.Path.GetExtension(strFilePath)

        Try
            strFolderName = GetParentFolderPath(strFilePath)
            ' An empty parent path from GetParentFolderPath makes Substring raise, and the Catch
            ' turns that into String.Empty.
            If strFolderName.Substring(strFolderName.Length - 1, 1) <> strPathSeparatorChar Then
                strFolderName = strFolderName & strPathSeparatorChar
            End If

            ' The loop leaves strFilePath on the first free candidate. If all 1000 names exist, it
            ' ends on the last one, which the check below finds taken.
            For i = 1 To 1000
                strFilePath = strFolderName & "photomas" & i.ToString & strExt
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                Else
                    Exit For
                End If
            Next i
            If My.Computer.FileSystem.FileExists(strFilePath) = False Then
                GetOneAndOnlyName = strFilePath
            Else
                GetOneAndOnlyName = String.Empty
            End If
        Catch
            GetOneAndOnlyName = String.Empty
        End Try


    End Function
    ''' <summary>
    ''' Converts a degree/minute/second text into decimal degrees rounded to six places:
    ''' "35度39分29.38秒" gives 35 + 39/60 + 29.38/3600 = 35.658161. It returns String.Empty when any
    ''' of the three markers is missing. A non-numeric part makes CDbl raise; this function does not
    ''' catch that, and JPEGExifDataShow's Catch handles it.
    ''' </summary>
    Private Function GetDegree(ByVal strB As String) As String
        Dim indexDo As Integer                            '度を示すindex番号
        Dim indexFun As Integer                           '分を示すindex番号
        Dim indexByou As Integer                          '秒示すindex番号
        Dim intDo As Double                                   '度の部分
        Dim intFun As Double                                  '分の部分
        Dim intByou As Double                                 '秒の部分
        GetDegree = String.Empty
        indexDo = strB.IndexOf("度")
        If indexDo < 0 Then
            Exit Function
        End If
        intDo = CDbl(strB.Substring(0, indexDo))
        'インデックス値調整
        indexFun = strB.IndexOf("分")
        If indexFun < 0 Then
            Exit Function
        End If
        intFun = CDbl(strB.Substring(indexDo + 1, indexFun - indexDo - 1))
        'インデックス値調整
        indexByou = strB.IndexOf("秒")
        If indexByou < 0 Then
            Exit Function
        End If
        intByou = CDbl(strB.Substring(indexFun + 1, indexByou - indexFun - 1))

        GetDegree = Math.Round(intDo + (intFun / 60) + (intByou / 3600), 6).ToString

    End Function



    '関数名：CatalogCallBack
    '機能：カタログファイル情報を読み込んだ時にコールバックされる関数
    Public Function CatalogCallBack(ByVal lpstrFileName As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal bitCount As Integer, ByVal lpstrDate As Integer, ByVal nSize As Integer) As Integer

        ' Called by the native GetCatalogInfo for each catalog entry. It appends a row to
        ' frmCatalogInfo.ListView1 with the name, "width×height Nbit" (or "-----" when any of the
        ' three is 0), the date text and the size. The name and date arrive as ANSI string
        ' addresses read by GetVBString. It always returns 1, and DoEvents lets the list repaint
        ' between callbacks.
        Dim lvitem As ListViewItem
        Dim objListView As ListView
        Dim intTmp As Integer                'ファイルのサイズ
        lvitem = New ListViewItem()
        objListView = frmCatalogInfo.ListView1
        lvitem.Text = GetVBString(lpstrFileName)
        If bW <> 0 And bH <> 0 And bitCount <> 0 Then
            lvitem.SubItems.Add(bW.ToString & "×" & bH.ToString & Space(1) & bitCount.ToString & "bit")
        Else
            lvitem.SubItems.Add("-----")
        End If
        lvitem.SubItems.Add(GetVBString(lpstrDate))
        ' (nSize + 1023) \ 1024 rounds up to whole KB, so 1024 bytes show as 1KB and 1600 bytes
        ' as 2KB. From 1024 KB on, the value is divided by 1024 again and shown in MB, rounded to
        ' the nearest whole number.
        intTmp = (nSize + 1023) \ 1024
        If intTmp < 1024 Then
            lvitem.SubItems.Add(intTmp.ToString & "KB")
        Else
            intTmp = intTmp / 1024
            lvitem.SubItems.Add(intTmp.ToString & "MB")
        End If

        objListView.Items.Add(lvitem)
        objListView = Nothing

        Application.DoEvents()
        CatalogCallBack = 1

    End Function
    ''' <summary>
    ''' Copies a null-terminated ANSI string from native memory. lstrlenA gives its length, lstrcpyA
    ''' fills a buffer one character longer, and the text before the first null is returned. An
    ''' empty native string (first character null) and any exception both return String.Empty.
    ''' </summary>
    Private Function GetVBString(ByVal Ptr As Integer) As String
        Dim tmpStr As String
        Dim i As Integer
        Try
            i = lstrlenA(Ptr)
            tmpStr = New String(vbNullChar, i + 1)
            lstrcpyA(tmpStr, Ptr)
            i = tmpStr.IndexOf(ControlChars.NullChar)
            If i >= 1 Then
                GetVBString = tmpStr.Substring(0, i)
            Else
                GetVBString = String.Empty
            End If
        Catch
            GetVBString = String.Empty
        End Try
    End Function

    '関数名：GetPathFromPIDL
    'PIDLからパスを返却する
    Public Function GetPathFromPIDL(ByVal pidl As IntPtr) As String
        ' A 520-character buffer receives the path. SHGetPathFromIDList returns False for items
        ' with no file-system path, and String.Empty is returned for them.
        Dim strTmp As String
        strTmp = New String(vbNullChar, 520)
        If ShellDll.SHGetPathFromIDList(pidl, strTmp) Then
            GetPathFromPIDL = GetStrFromBufferA(strTmp)
        Else
            GetPathFromPIDL = String.Empty
        End If

    End Function

    ''' <summary>
    ''' Cuts a fixed-size buffer at its first null character: "abc" followed by nulls gives "abc",
    ''' and a string containing no null is returned whole.
    ''' </summary>
    Public Function GetStrFromBufferA(ByVal sz As String) As String
        If sz.IndexOf(vbNullChar) <> -1 Then
            GetStrFromBufferA = sz.Substring(0, sz.IndexOf(ControlChars.NullChar))
        Else
            GetStrFromBufferA = sz
        End If
    End Function


    ''' <summary>
    ''' Gets the desktop's PIDL, reads its shell display name, and frees the PIDL with FreeCoTaskMem
    ''' before returning the name.
    ''' </summary>
    Public Function GetDeskTopFolderName() As String
        Dim pidl As IntPtr
        ShellDll.SHGetSpecialFolderLocation(0, 0, pidl)     'デスクトップ
        Dim SHFI As ShellDll.SHFILEINFO = New ShellDll.SHFILEINFO
        Dim dwAttr As Integer
        Dim uFlags As Integer

        dwAttr = &H200 Or &H8
        uFlags = &H0

        ShellDll.SHGetFileInfo(pidl, uFlags, SHFI, ShellDll.cbFileInfo, dwAttr)
        Dim strdisplayname As String = GetStrFromBufferA(SHFI.szDisplayName)
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pidl)
        GetDeskTopFolderName = strdisplayname

    End Function
    ''' <summary>
    ''' Converts the PIDL of special folder 17 into a tree-style path with GetPIDLNames and frees it
    ''' afterwards, so the result starts with DeskTopFolderName.
    ''' </summary>
    Public Function GetMyComputerVirtualFolderPath() As String
        Dim strdisplayname As String
        Dim tmpPidl As IntPtr

        ShellDll.SHGetSpecialFolderLocation(0, 17, tmpPidl)     'マイコンピュータ
        strdisplayname = GetPIDLNames(tmpPidl)
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(tmpPidl)
        Return strdisplayname

    End Function
    ''' <summary>
    ''' SHGetSpecialFolderPathA writes into a 520-character null-filled buffer. If it writes
    ''' nothing, the buffer stays all nulls and GetStrFromBufferA returns String.Empty.
    ''' </summary>
    Public Function GetMyDocumentsFolderPath() As String
        Dim strTmp As String
        Dim PathInf As Integer
        Dim Rtn As Integer
        strTmp = New String(vbNullChar, 520)
        PathInf = 5     'マイドキュメント
        Rtn = SHGetSpecialFolderPath(frmMain.Handle.ToInt32, strTmp, PathInf, 0)
        GetMyDocumentsFolderPath = GetStrFromBufferA(strTmp)
    End Function


    ''' <summary>
    ''' Upper bound that does not raise on Nothing: Nothing and an empty array both give -1, and a
    ''' three-element array gives 2. Callers use -1 to mean "no elements".
    ''' </summary>
    Public Function GetUbound(ByVal tmpArray As Array) As Integer
        If tmpArray Is Nothing Then
            GetUbound = -1
        Else
            GetUbound = tmpArray.Length - 1
        End If
    End Function

    ''' <summary>
    ''' Same convention for ArrayList: Nothing or an empty list gives -1, otherwise Count − 1.
    ''' </summary>
    Public Function GetUboundArrayList(ByVal tmpArrayList As System.Collections.ArrayList) As Integer
        If tmpArrayList Is Nothing Then
            GetUboundArrayList = -1
        Else
            GetUboundArrayList = tmpArrayList.Count - 1
        End If
    End Function

    ''' <summary>
    ''' Frees a COM-allocated PIDL and zeroes the caller's variable, so a second call on the same
    ''' variable frees nothing. A failing free also leaves the variable zeroed.
    ''' </summary>
    Public Sub FreePIDL(ByRef pidl As IntPtr)
        Try
            If pidl <> IntPtr.Zero Then Runtime.InteropServices.Marshal.FreeCoTaskMem(pidl)
            pidl = IntPtr.Zero
        Catch
            pidl = IntPtr.Zero
        End Try
    End Sub

    '関数名：GetPIDLNames
    '機能：指定されたPIDLの文字文にして返却する。PIDLは呼び出し側で解放する。
    Public Function GetPIDLNames(ByVal pidlFQ As IntPtr) As String
        ' Turns a fully qualified PIDL into a tree path joined by strTVPathSeparatorChar, starting
        ' with DeskTopFolderName. For each component from CShItem.DecomposePIDL, it extends a
        ' prefix PIDL with CShItem.concatPidls, appends that prefix's display name (or, for a
        ' drive root, its letter and colon), and binds one level deeper. A failed bind stops the
        ' walk. The components and the last prefix are freed, and the caller keeps ownership of
        ' pidlFQ.
        Dim numItems As Integer
        Dim i As Integer
        Dim result As Integer
        Dim isfPrev As ShellDll.IShellFolder
        Dim isf As ShellDll.IShellFolder
        Dim relPidl As IntPtr
        Dim currentPidl As IntPtr
        Dim attribs As Integer
        Dim pidlFQcurrent As IntPtr
        Dim pidlTmp As IntPtr
        Dim strdisplayname As String
        Dim SHFI As ShellDll.SHFILEINFO = New ShellDll.SHFILEINFO
        Dim dwAttr As Integer
        Dim uFlags As Integer
        Dim PathFromPIDL As String
        GetPIDLNames = DeskTopFolderName & strTVPathSeparatorChar
        pidlTmp = IntPtr.Zero
        dwAttr = &H200 Or &H8
        uFlags = &H0
        pidlFQcurrent = 0

        isf = Nothing
        numItems = CShItem.PidlCount(pidlFQ)

        relPidl = PointerOfInteger(attribs)
        ShellDll.SHGetDesktopFolder(isf)
        Dim pidls() As IntPtr
        pidls = CShItem.DecomposePIDL(pidlFQ)

        If numItems Then
            isfPrev = isf
            For i = 1 To numItems
                currentPidl = pidls(i - 1)
                If currentPidl.Equals(IntPtr.Zero) = True Then
                    Continue For
                End If
                relPidl = CShItem.concatPidls(relPidl, currentPidl)

                ' concatPidls builds a new PIDL from the previous prefix, so the previous prefix
                ' is freed here, right after its replacement exists, and only one prefix is held
                ' at a time.
                If pidlFQcurrent.Equals(IntPtr.Zero) = False Then
                    System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pidlFQcurrent)
                    pidlFQcurrent = IntPtr.Zero
                End If
                pidlFQcurrent = relPidl
                ShellDll.SHGetFileInfo(pidlFQcurrent, uFlags, SHFI, CInt(ShellDll.cbFileInfo), dwAttr)
                strdisplayname = GetStrFromBufferA(SHFI.szDisplayName)
                ' When a prefix maps to a three-character path ending in a colon and the tree
                ' separator (for example "C:\" with "\" as separator), only "C:" is appended, in
                ' place of the drive's display name, which can include a volume label.
                PathFromPIDL = GetPathFromPIDL(pidlFQcurrent)

                '2017/10/15 修正 ここから
                If PathFromPIDL.Length = 3 AndAlso (PathFromPIDL.Substring(1)).Equals(":" & strTVPathSeparatorChar) Then
                    GetPIDLNames = GetPIDLNames & PathFromPIDL.Substring(0, PathFromPIDL.Length - 1) & strTVPathSeparatorChar
                Else
                    GetPIDLNames = GetPIDLNames & strdisplayname & strTVPathSeparatorChar
                End If
                '2017/10/15 修正 ここまで
                result = isfPrev.BindToObject(currentPidl, 0, ShellDll.IID_IShellFolder, isfPrev)

                ' BindToObject replaces isfPrev with the folder of this component, so the next
                ' component is bound relative to it. A failed HRESULT ends the loop with the path
                ' built so far.
                If mListViewCompare.SUCCEEDED(result) = False Then
                    Exit For
                End If
            Next i
            ' Free the FQ if it's not the original.
            If pidlFQcurrent.Equals(IntPtr.Zero) = False Then
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pidlFQcurrent)
            End If
        End If

        '******************************************
        'メモリ解放する。
        For Each pidlTmp In pidls
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pidlTmp)
        Next

        ' The final separator is removed, so a PIDL with no components gives just
        ' DeskTopFolderName.
        If GetPIDLNames.Substring(GetPIDLNames.Length - 1) = strTVPathSeparatorChar Then
            GetPIDLNames = GetPIDLNames.Substring(0, GetPIDLNames.Length - 1)
        End If

    End Function

    ''' <summary>
    ''' Draws an etched 3D frame for a group box, starting halfway down the caption text so the line
    ''' passes through its middle; with no caption, it starts 5 pixels from the top.
    ''' </summary>
    Public Sub GroupBoxDraw3DStyle(ByVal GroupBox1 As GroupBox, ByVal g As Graphics)
        Dim sizText As SizeF
        sizText = g.MeasureString(GroupBox1.Text, GroupBox1.Font)
        Dim intTmp As Integer
        If GroupBox1.Text <> String.Empty Then
            intTmp = sizText.Height / 2
        Else
            intTmp = 5
        End If

        ' The caption area, from x = 5 and as wide as the measured text, is excluded from clipping
        ' so the frame line does not cross the caption.
        g.ExcludeClip(New Rectangle(5, 0, sizText.Width, sizText.Height))
        ControlPaint.DrawBorder3D(g, 0, intTmp, GroupBox1.Width, GroupBox1.Height - intTmp, Border3DStyle.Etched)


    End Sub
    ''' <summary>
    ''' Returns the settings folder, a fixed subfolder of the user's roaming application-data
    ''' folder, creating it when it is missing. The returned path has no trailing separator, and a
    ''' failure to create the folder raises to the caller.
    ''' </summary>
    Public Function GetSettingFileFolderPath() As String
        Dim strPath As String
        strPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If strPath.Substring(strPath.Length - 1, 1) <> strPathSeparatorChar Then
            strPath = strPath & strPathSeparatorChar
        End If
        strPath = strPath & "Sky-eye"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
            My.Computer.FileSystem.CreateDirectory(strPath)

        End If
        Return strPath
    End Function
End Module
