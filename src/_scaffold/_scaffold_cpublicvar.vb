' THROW-AWAY SCAFFOLD: to be replaced by real code
Public Class frmExclamation
    Inherits Form
End Class
Public Module cPublicVar
    Public Enum EnumSubSampling
        MM_444
        MM_422
    End Enum
    Public Enum EnumShowKind
        MM_Map
        MM_GoogleEarth
    End Enum
    Public Enum EnumMarkerStringKind
        MM_FileName
        MM_Number
        MM_NoString
        MM_NoShow
    End Enum
    Public Enum EnumMarkerKind
        MM_Marker
        MM_Image
    End Enum
    Public Enum EnumLicenseVersion
        MM_Dummy
    End Enum
    Public Enum EnumBootGPSTarget
        MM_AllThumbNail
        MM_SelectedThumbNail
        All
    End Enum
    Public Enum EnumBootGPSPicKind
        UnDefined
    End Enum
    Public Enum EnumGPSPicKind
        MM_AllPic
        MM_OnlyGPSPic
    End Enum
    Public Enum EnumDegUnit
        MM_D
        MM_DMS
        MM_Deg_Min_Sec
        MM_DegreeMinitsSeconds
        MM_DegreeMinuteSecond
        MM_Do_Fun_Byo
    End Enum
    Public Enum EnumFilenameBackColor
        MM_White
        MM_Transparent
    End Enum
    Public Enum EnumImageViewFrom
        MM_FromfrmMain
        MM_FromfrmGoogleMap
    End Enum
    Public Enum WHERE_CallBy
        mm_ThumbnailList
    End Enum
    Public Enum EnumMapKind
        None
        MM_GoogleMap
        MM_GooleMap
        MM_Std
        MM_Pale
        MM_Aero
        MM_deg_min
    End Enum
    Public Enum EnumOverWriteReturnKind
        MM_OverWrite
        MM_AllOverWrite
        MM_No
        MM_AllNo
        MM_OtherName
    End Enum
    Public Enum EnumThumbNailSize
        MM_Size1
        MM_Size2
        MM_Size4
        MM_Size6
        MM_Size12
        MM_Size18
    End Enum
    Public Enum EnumTrackKind
        MM_GPSLIne
        MM_GPX
        MM_GPXTrack
    End Enum
    Public Enum EnumSortMethod
        mm_SortbyFileName
        mm_SortbyPictureDate
    End Enum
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
    Public Enum picStatusFrom
        MM_ThumbnailPicCopy
        MM_ThumbnailPicMove
        FileTempCopy
    End Enum
    Public Structure DEVMODE
        Public dmSize As Short
        Public dmPelsWidth As Integer
        Public dmPelsHeight As Integer
    End Structure
    Public Const m_InValidValue As Integer = -10000
    Public Const DISPLAY_DPI As Single = 96
    Public RGBGrayColor As Integer
    Public CPointToPixelY As Single
    Public CpointToMill As Single
    Public m_DPIX As Single
    Public m_DPIY As Single
    Public strMyDocumentsPath As String
    Public m_UDValue As Integer
    Public m_DirectionSize As Integer
    Public m_DirectionOffset As Integer
    Public m_strPicData() As String
    Public m_PictureDateArray() As String
    Public m_GoogleMapBitmapArray() As Integer
    Public m_GoogleAPIKey As String
    Public m_RGBOuterColor As Integer
    Public m_MapType As String
    Public m_frmGoogleMapWindowState As FormWindowState
    Public m_frmGoogleMapLeft As Integer
    Public m_frmGoogleMapTop As Integer
    Public m_frmGoogleMapWidth As Integer
    Public m_frmGoogleMapHeight As Integer
    Public m_frmGPSAddLeft As Integer
    Public m_frmGPSAddTop As Integer
    Public m_frmMarkerSettingLeft As Integer
    Public m_frmMarkerSettingTop As Integer
    Public m_TreeViewRealNodePath As String
    Public m_TreeViewLastSelectedVirtualPath As String
    Public m_FileNameBackColor As EnumFilenameBackColor
    Public m_clsThumbNail As clsThumbnail
    Public m_GPSLineWeightIndex As Integer
    Public m_GPSLineColorIndex As Integer
    Public m_BootGPSPicKind As EnumGPSPicKind
    Public m_BootGPSTarget As EnumBootGPSTarget
    Public m_TotalBootGPSPicNum As Integer
    Public m_TotalBootPicNum As Integer
    Public m_ThumbGoogleEarthSmallSizeEx As Size
    Public m_ThumbGoogleMapSmallSizeEx As Size
    Public m_ThumbLargeSizeEx As Size
    Public m_NetworkDisplayName As String
    Public m_NetworkShowSetting As Integer
    Public m_OldDensiMapKind As EnumMapKind
    Public m_SortMethodType As EnumSortMethod
    Public m_SplitterDistance As Integer
    Public m_ThumbNailSizeIndex As Integer
    Public m_GoogleMapSizeIndex As EnumThumbNailSize
    Public m_ListFavoriteHeight As Integer
    Public m_GPSFileOpenDirPath As String
    Public m_frmMain As Form
    Public m_ShowKind As EnumShowKind
    Public m_ImageViewFrom As EnumImageViewFrom
    Public m_OverWriteReturnKind As EnumOverWriteReturnKind
    Public m_FlagMessagefrm As MessageFrom
    Public empicStatusFrom As picStatusFrom
    Public m_MapKind As EnumMapKind
    Public m_MarkerKind As EnumMarkerKind
    Public m_MarkerStringKind As EnumMarkerStringKind
    Public m_TrackKind As EnumTrackKind
    Public m_DegUnit As EnumDegUnit
    Public m_FlagBreak As Boolean
    Public m_FlagCenterCrossLineShow As Boolean
    Public m_FlagDirection As Boolean
    Public m_FlagDoEventsJUMP As Boolean
    Public m_FlagDrawOuterLine As Boolean
    Public m_FlagGPSLineBringToFront As Boolean
    Public m_FlagGPXLineBringToFront As Boolean
    Public m_FlagGPSLineShow As Boolean
    Public m_FlagGoogleMapSplit1Panel1Minimized As Boolean
    Public m_FlagHEVCInstalled As Boolean
    Public m_FlagInfoWindowShow As Boolean
    Public m_FlagMarkerLargeSize As Boolean
    Public m_FlagMarkerShow As Boolean
    Public m_FlagSettingFileDeleted As Boolean
    Public m_FlagShowExtention As Boolean
    Public m_FlagShowPicNumOnOff As Boolean
    Public m_FlagSplit2Panel2Minimized As Boolean
    Public m_FlagThumbNailShowStepByStep As Boolean
    Public m_FlagUseExifPic As Boolean
    Public m_FlagUseLanraRenOpenLayers As Boolean
    Friend Declare Sub CopyMemoryDEV_BROADCAST_VOLUME Lib "kernel32" Alias "RtlMoveMemory" (ByRef dest As DEV_BROADCAST_VOLUME, ByVal src As Integer, ByVal len As Integer)
    Public Declare Auto Function EnumDisplaySettings Lib "user32" (ByVal lpszDeviceName As String, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Integer
    Public Sub DrawInformationIcon(ByVal g As Graphics)
    End Sub
    Public Function FromColor(ByVal c As Color) As Integer
    End Function
    Public Function ToColor(ByVal rgb As Integer) As Color
    End Function
    Public Function GetDensiExt() As String
    End Function
    Public Function GetDensiMapKind() As String
    End Function
    Public Function GetDensiParam() As String
    End Function
    Public Function GetInitialFileFolderPath() As String
    End Function
    Public Function GetShiftJISWordText(ByVal line As Integer, ByVal lines() As String) As String
    End Function
    Public Function HasExifInfo(ByVal path As String) As Boolean
    End Function
    Public Function IsMapTypeValid(ByVal mapType As String) As String
    End Function
    Public Sub ReadFavoriteFolderFile()
    End Sub
    Public Sub WriteFavoriteFolderFile()
    End Sub
    Public Sub WriteMapFile()
    End Sub
    Public Function RemoveEndPathSeparator(ByVal s As String) As String
    End Function
    Public Function SafelyFileDelete(ByVal path As String) As Boolean
    End Function
    Public Function SafelyFileReName(ByVal path As String, ByVal newName As String, ByVal flag As Boolean) As Boolean
    End Function
    Public Sub UpdateStatus(ByVal pic As PictureBox, ByVal ratio As Single)
    End Sub
    Public Sub SetThumbNailSizeForMapKind(ByVal kind As EnumShowKind)
    End Sub
    Public Function GetDPIAdjustRatio() As Single
    End Function
End Module
Public Module mGeneral
    Public Const SPACEINCELL As Integer = 2
    Public Const MB_ICONINFORMATION As Integer = &H40
    Public Const BI_RGB As Integer = 0
    Public Const CLIP_DEFAULT_PRECIS As Integer = 0
    Public Const OUT_DEFAULT_PRECIS As Integer = 0
    Public Const COLORONCOLOR As Integer = 3
    Public Const DBT_DEVTYP_VOLUME As Integer = 2
    Public Enum GWL_nIndex
        GWL_STYLE = -16
    End Enum
    Public Enum StretchBltMode
        STRETCH_HALFTONE = 4
    End Enum
    Public Enum TernaryRasterOperations
        SRCCOPY = &HCC0020
    End Enum
    Public Enum DIB_Usage
        DIB_RGB_COLORS = 0
    End Enum
    Public Enum FileOp
        FO_RENAME = 4
    End Enum
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
End Module

