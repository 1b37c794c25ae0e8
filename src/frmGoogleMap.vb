' Declares a Windows Forms window's designer-managed controls and the private and public state
' fields it keeps between events. The controls are a file menu, measurement, GPX and marker menus,
' a degree-unit menu, a map-kind combo and context menu, display checkboxes, a timer and an image
' list. The constructor runs InitializeComponent to create those controls, and Dispose tears down
' the component container before the base form. The remaining fields hold flags, saved sizes,
' thumbnail layout numbers and map position values that other parts of the class read and write.
Option Explicit On
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Magick
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.WindowsAPICodePack.Shell
Imports mshtml

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even when components.Dispose throws, so the
        ' form's own handle and resources are still released.
        Try
            ' When disposing is False the call comes from finalization, and managed components
            ' must not be touched. The container can also be Nothing when no component needed one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers. Assigning a new control to one of
    ''' these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 閉じるToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 起動時の画面に戻るToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 計測ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 距離計測ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 面積計測ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 計測終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPXToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGPX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarker As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkerSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGPXDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckTrackShow As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMarkerShow As System.Windows.Forms.CheckBox
    Friend WithEvents mnuThumbNailDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckInfoWindowShow As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ComboSortItem As System.Windows.Forms.ComboBox
    Friend WithEvents CheckCenterCrossLine As System.Windows.Forms.CheckBox
    Friend WithEvents ComboMapKind As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageListMapKind As System.Windows.Forms.ImageList
    Friend WithEvents mnuDegUnit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDensiMapKind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMapKind As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuStd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAero As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAeroNotice As Label

    ''' <summary>
    ''' These fields all start at their type defaults (0, False, Nothing) until some handler assigns
    ''' them.
    ''' </summary>
    Private OldScaleWidth As Integer
    Private OldScaleHeight As Integer
    Private FlagFormShown As Boolean
    Private FlagResize As Boolean
    Private OldWindowState As FormWindowState
    Private FlagResizeBegin As Boolean
    Public FlagfrmGoogleMapOnceLoad As Boolean = False
    Private mapFilePath As String
    Private FlagCaptionTitleMouseDown As Boolean
#If WINDOWS_DLL Then
    ''' <summary>
    ''' This P/Invoke into ole32 is compiled only when the WINDOWS_DLL conditional constant is
    ''' defined. Without the constant, OleDraw does not exist in the class.
    ''' </summary>
    Private Declare Function OleDraw Lib "ole32.dll" (ByVal pUnk As IntPtr, ByVal dwAspect As Integer, ByVal hDCDraw As IntPtr, ByRef lprcBounds As Rectangle) As Integer
#End If

    Private emKeisokuMode As KeisokuMode
    Private FlagSplitter As Boolean
    Private FlagPaint As Boolean
    Private FlagScroll As Boolean
    Private FlagCheck As Boolean
    Private ThumbNailWidth As Single
    Private ThumbNailHeight As Single
    ''' <summary>
    ''' The label height starts at 20 and ThumbNailBT at 5. ThumbNailWidth and ThumbNailHeight stay
    ''' 0 until assigned.
    ''' </summary>
    Private ThumbNailLabelHeight As Single = 20
    Private ThumbNailBT As Single = 5

    Private emPicRow As Integer = 0
    Public FlagPicSelected As Boolean
    Public SelectedPicNum As Integer
    Public emTotalKen As Integer

    ''' <summary>
    ''' Q is a public array reference that is Nothing until it is allocated, so indexing it before
    ''' then throws.
    ''' </summary>
    Public Q() As Integer
    Private emOldLabelNum As Integer
    Private emOldMarkerNum As Integer
    Public emMapCenterIDO As Double
    Public emMapCenterKEIDO As Double
    Public emMapScale As Integer
    Private emIDO As Double
    Private emKEIDO As Double
    Private emScale As Integer

    Private Split1Panel1Width As Integer
    Private FlagGPSIDOKEIDOInfoCompleted As Boolean
    ''' <summary>
    ''' This field and emFlagWait are given an explicit False initializer, which matches the Boolean
    ''' default.
    ''' </summary>
    Private _skipPreviewKeyDown As Boolean = False
    Public emFlagWait As Boolean = False
    ''' <summary>
    ''' Rectangle.Empty is the all-zero rectangle, so dragBox holds no area until it is set.
    ''' </summary>
    Private dragBox As Rectangle = Rectangle.Empty
    Private emFlagPicMove As Boolean = False
    ''' <summary>
    ''' This field is Nothing until a cursor is assigned to it.
    ''' </summary>
    Private DragMoveCursor As Cursor

    Private FlagCombo As Boolean
    Private CPointToPixelX As Single
    Private emOldMarkerStringKind As cPublicVar.EnumMarkerStringKind
    Private emOldMarkerKind As cPublicVar.EnumMarkerKind

    Private emFlagDirection As Boolean
    Private emFlagMarkerLargeSize As Boolean

    ''' <summary>
    ''' These are compile-time constants, so changing 80, 22 or 130 requires a rebuild, and no code
    ''' can alter them at run time.
    ''' </summary>
    Private Const MinThumbNailHeight As Integer = 80
    Private Const NumWidth As Integer = 22
    Private Const PicInfoWidth As Integer = 130

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field is Nothing until
    ''' it creates and wires them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
