Option Strict Off
Option Explicit On

''' <summary>
''' Windows constants and enums the drawing, device and file code names unqualified, with their
''' Win32 values, and a managed GetWindowLong for the window style bits the code tests.
''' </summary>
Public Module mGeneral

    Public Const SPACEINCELL As Integer = 2                 'セル内の余白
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

    Private Const WS_VISIBLE As Integer = &H10000000
    Private Const WS_VSCROLL As Integer = &H200000
    Private Const WS_HSCROLL As Integer = &H100000

    ''' <summary>
    ''' GWL_STYLE of a control of this program: WS_VISIBLE, and WS_VSCROLL / WS_HSCROLL when the
    ''' control shows that scroll bar. Other indexes and unknown windows give 0.
    ''' </summary>
    Public Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As GWL_nIndex) As Integer
        If nIndex <> GWL_nIndex.GWL_STYLE Then Return 0
        Dim ctl As Control = Control.FromHandle(hWnd)
        If ctl Is Nothing Then Return 0
        Dim style As Integer = If(ctl.Visible, WS_VISIBLE, 0)
        If TypeOf ctl Is ScrollableControl Then
            With DirectCast(ctl, ScrollableControl)
                If .VerticalScroll.Visible Then style = style Or WS_VSCROLL
                If .HorizontalScroll.Visible Then style = style Or WS_HSCROLL
            End With
        ElseIf TypeOf ctl Is ListView Then
            ' A list view shows its vertical bar when its rows reach below the client area.
            With DirectCast(ctl, ListView)
                If .Items.Count > 0 AndAlso .Scrollable Then
                    Dim rcLast As Rectangle = .GetItemRect(.Items.Count - 1)
                    Dim rcFirst As Rectangle = .GetItemRect(0)
                    If rcLast.Bottom > .ClientSize.Height OrElse rcFirst.Top < 0 Then style = style Or WS_VSCROLL
                End If
            End With
        End If
        Return style
    End Function

End Module
