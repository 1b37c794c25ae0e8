' Holds the declarations for the main window's partial class: toolbar, menu, label, timer and
' progress controls declared WithEvents, plus the flags, counters, layout sizes, thumbnail arrays,
' tree node references and favorites state that its members read and write. Because the class is
' declared Partial, these fields belong to the whole frmMain type, so any method of the form can
' use them without passing them as arguments. Private and Dim fields are reachable only inside the
' class, while the Public and Friend ones can also be reached from other code in the same project.
' Non-constant fields start at their type defaults: False, 0 or Nothing.
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Collections.Specialized '2017 12/14
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem '2016 / 2 /20
Imports Sky_eye.MediaDevicesLib.MediaDevices '2015 / 2 /10
Imports System.Reflection.Missing
Imports Microsoft.WindowsAPICodePack.Shell '2016 / 10 /10

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these controls WithEvents attaches any method whose Handles clause names them to
    ''' their events whenever a control object is assigned to the field, and detaches it when the
    ''' field is replaced. Friend makes them visible to the rest of the project.
    ''' </summary>
    Friend WithEvents 撮影位置図の作成ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPXデータの表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents キャッシュファイルの表示設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFolderRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakeNewFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 一つ上の階層へToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SpaceToolStrip As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckShowPicNum As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSettingFileDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageListMapKind As System.Windows.Forms.ImageList
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mnuDegUnit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DensiMapToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DensiMapToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may touch these controls
    ''' directly, but a long handler blocks the window while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnBreak As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblWaiting As System.Windows.Forms.Label
    Friend WithEvents lblConnecting As System.Windows.Forms.Label

    ''' <summary>
    ''' Public flags like this start as False and can be set from outside the form, so a read here
    ''' may reflect a write made by another object.
    ''' </summary>
    Public FlagShown As Boolean
    ''' <summary>
    ''' Dim at class level makes these arrays Private. They are Nothing until a ReDim sizes them, so
    ''' indexing them or reading Length before that throws NullReferenceException.
    ''' </summary>
    Dim Q() As Integer
    Dim QEx() As Integer '2017 12/21

    Dim FolderInitQ() As Integer

    Public strMyDocumentsPath As String '初期の相対表示基準パスが格納される マイドキュメント解消の為 2013 / 2/11

    Dim OldSelectedTotalNum As Integer '2013/4/19 直前のサムネイル選択累計

    Dim OldPicNumStorage() As Integer '2013/4/19 直前のサムネイル選択時のFolderPicNumStorageを保持 ※キャッシュファイルの選択状態の復元に使用)

    'メモリストリームから復活するサムネイルファイル管理用領域 2017 12/22
    Dim strMyFileEx() As String
    ''' <summary>
    ''' The element type is Integer, not Bitmap, so these arrays hold numbers rather than image
    ''' objects. They also stay Nothing until they are sized.
    ''' </summary>
    Dim ThumbBitmapEx() As Integer
    Dim ThumbFileNameEx() As String

    '--------------------------------------------------------'
    '  プライベート変数定数宣言         '
    '--------------------------------------------------------'
    Private myUrl As System.Uri
    ''' <summary>
    ''' Short limits each of these values to -32768 through 32767. With overflow checking on, which
    ''' is the Visual Basic default, a sum of them stored in another Short such as totalBT throws
    ''' OverflowException if it leaves that range.
    ''' </summary>
    Private HBT As Short '水平枠線太さ
    Private VBT As Short '垂直枠線太さ
    Private LBT As Short '横方向のブロック間の感覚を表す
    Private totalBT As Short '水平方向の枠と間隔の合計'
    Private MyH0 As Integer
    Private MyH As Integer
    Private MyW As Integer
    Private MyLH As Integer '建物情報のラベル高さ

    ''' <summary>
    ''' These counters are Public Integers that start at 0. Code outside the form can change them,
    ''' so they are not guaranteed to match the length of any array.
    ''' </summary>
    Public intTotalKen As Integer
    Public intFileKen As Integer
    Public intFolderKen As Integer
    Private FlagScroll As Boolean
    Public FlagFormShown As Boolean
    Private FlagFormLoad As Boolean
    Private FlagFormClosed As Boolean 'サムネイル連続表示制御用
    Public FlagThumbnailSelected As Boolean '単一選択制御用
    Private FlagPaint As Boolean
    Private FlagSplitter1 As Boolean '全ペイン表示 / 閉表示用
    Private FlagSplitter2 As Boolean '3ペイン画像全体表示用

    Private FlagDraw As Boolean '描画中フラグ 2014 11/ 1

    Private m_PicRow As Integer
    Private Oldm_PicRow As Integer
    Private m_colConst As Integer '2017  8/19
    Private ThumbBitmap() As Integer
    Private ThumbFileName() As String
    ''' <summary>
    ''' Each element is False whenever the array is sized by ReDim without Preserve.
    ''' </summary>
    Private ThumbGPS() As Boolean

    Private intThumbKen As Integer '2016 11 /4

    Private klmFilePath As String '2017 12/ 1

    Private FlagThumbNailMouseDown As Boolean
    Private FlagThumbNailShowCompleted As Boolean
    Private Vs As Single '2013 / 4/29

    ''' <summary>
    ''' As a Const, MaxStep is substituted into each use at compile time and cannot change while the
    ''' program runs.
    ''' </summary>
    Private Const MaxStep As Integer = 10 '最大拡大縮小回数

    Private OldLabelIndex As Integer

    Private InitialVirtualPath As String '2011/6/30
    Private FlagUseCatalog As Boolean   '2014 / 6/25
    Private emCatalogFilePath As String
    Private emFileHandle As Integer
    Public PresentCatalogFilePath As String '2015 / 7/ 6

    Public FlagImageViewShow As Boolean '2015 / 6 / 5
    Private StepUDValue As Integer   '2015  / 6/11
    ''' <summary>
    ''' IntPtr is 4 bytes in a 32-bit process and 8 in a 64-bit one, so these values must not be
    ''' copied into Integer fields, or the upper half is lost on 64-bit.
    ''' </summary>
    Private ThumbNailpidlFQ() As IntPtr     '2016 / 2 /20
    Private ThumbNailFormerIndex() As Integer '2016 3/19

    Private VirtualFolderPoint As Integer

    Public FlagDoUnDoFunction As Boolean
    Private FlagUnDo As Boolean

    '2016 / 8/21
    Private FinalTreeLastVirtualPath As String
    Private FlagProcedureComleted As Boolean

    ''' <summary>
    ''' TreeNode fields hold references to nodes, not copies. A node removed from its tree stays
    ''' reachable through them until the field is reset to Nothing.
    ''' </summary>
    Private m_nodeDrag As System.Windows.Forms.TreeNode
    Private m_nodeHighlight As System.Windows.Forms.TreeNode '2017 11/ 4

    Public m_Csh As CShItem         '2017 11/14
    Private FlagShowFolder As Boolean      'WPFListView 第2画面用イメージビュー（フォルダ表示） flag 2017 11/16
    Private FlagFolderLabelNameSelected As Boolean   'WPFListView 第2画面用イメージビュー（フォルダ表示） 2017 11/16
    Private FolderLabelNameIndex As Integer '2017 11/21

    '2034 / 3/ 3
    Private FlagReadOnly As Boolean 'IF WEB or mobile機器の時はreadonly　2023 / 8/14

    '2023 10/18
    Private Split2Panel2Width As Integer

    Private strExifInfo As String

    Private LastSelectedNum As Integer

    Private emDisplayTool As DisplayTool

    Private FlagGPSSearchingCompleted As Boolean
    Public FlagGPSTempMarker As Boolean '2020 8/18

    Private FlagThumbNailDragDrop As Boolean
    Private hGPSMarkerBitmap As Integer '2021 4/21

    Private FlagTv1GetFocus As Boolean  '2022 1/18

    Private m_LabelFileNameIndex As Integer

    Public emSrcFileFolderPath As String  '2023 3/ 3
    Public emDestFileFolderPath As String '2023 3/ 3

    Private FlagFavoriteButtonPress As Boolean     '2024 6/12
    Private ListFavoriteMargin As Integer          '2024 6/12
    Public FlagFolderEditFrom As FolderEditFrom
    Public clickedNode As System.Windows.Forms.TreeNode

    '2024 8/31 お気に入り登録用
    Public FavoriteRegFolderVirtualPath As String  '日本語フォルダを考慮しvirtual pathで構成
    Public FavoriteRegFolderPath As String         '物理pathでの表現
    Public FlagAlreadyRegged As Boolean            '既に登録されている場合のFlag　’但し上書きフラグ不要
    Private RegFavoriteFromWhere As FolderEditFrom '登録呼び出し元　’お気に入り追加中の場合追加中のフォルダを背景色変更

    Private FavoriteSelectedIndex As Integer       '2024 10/28
    Private OldFavoriteSelectedIndex As Integer    '2024 10/28

    Public FavoriteIndex As Integer         '2024 11/ 3 element 2のイメージの挿入対策

    Private ListFavoriteText As String          '  2024 11/ 4　マウスオーバー時に表示出来なかった為 

    Public FlagFavoriteRightButton As Boolean   '2024 11/ 6

    Public emFileFolderOverWrite As EnumFileFolderOverWrite

    Public WorkIndex As Integer '2026 1/ 1

    'filelist.exstファイルの作成用 　2025 11/27

    'テンポラリフォルダ群削除用領域       2026  3/12 
    Private RightButtonClickedNode As System.Windows.Forms.TreeNode     '右クリックされた節を示す


    Private FlagPreviewBusy As Boolean    '2026 5/20'プレビュー中にアイコンが表示された場合の対応 2025 /10/ 1

    ''' <summary>
    ''' These Private constants are fixed at compile time, so changing one alters every use inside
    ''' the class at once.
    ''' </summary>
    Private Const InitialSpliterWidth As Integer = 210
    Private Const ListFavoriteBT As Integer = 5
    Private Const FavoriteHeaderHeight As Integer = 17
End Class
