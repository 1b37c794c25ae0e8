' Holds the main form's constructor, its disposal override, and the flags, extension strings and
' drag rectangle that store the form's state.
Option Strict On
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports ImageMagick
Imports Microsoft.WindowsAPICodePack.Shell

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Private FlagTVSelected As Boolean = False
    Private emFlagCatalogOpen As Boolean = False

    Private dragBox As Rectangle = Rectangle.Empty

    Private colPidlFQ As New ArrayList()

    Private emFlagTVSelected As Boolean = False
    Public emFlagMakeMapThumbNailCompleted As Boolean = False
    Private FlagSplitter As Boolean = False
    Private FlagExpandFromListItem As Boolean = False

    ''' <summary>
    ''' Extension defaults include the leading dot.
    ''' </summary>
    Private emrollExt As String = ".jpg"
    Private emthumbExt As String = ".jpg"
    Private FlagTVBusy As Boolean = False
    Private NoImagehBitmap As Integer = 0

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so it must run before any code touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose call, not when the
            ' finalizer runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base disposal runs even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
