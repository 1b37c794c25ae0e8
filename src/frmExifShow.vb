' Shows the Exif data of one image file as a two-column list with a scaled thumbnail, and steps
' through the file list it shares with frmMain. Each navigation button moves ThumbNailArcIndex,
' writes it back to PicNumStorage(1), builds the path from mstrPath and strMyFile(index + 1),
' calls ExifListShow, then has frmMain repaint its thumbnail panel. Load restores the bounds and
' window state kept in the m_frmExifShow values, which ResizeEnd and FormClosing update.
' FlagResize and FlagFormLoad keep Resize from laying out controls until Load has finished.
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Public Class frmExifShow
    'JPEGデータ情報を保持するかどうかのフラグを定義
    Private Shared FlagfrmExifOnceLoad As Boolean

    'サムネイルインデックス格納
    Public ThumbNailArcIndex As Integer

    'Exif情報保持用文字列
    Private strExifInfo As String

    '以前のスケール幅・高さ
    Private OldScaleWidth As Integer
    ''' <summary>
    ''' Together with OldScaleWidth, holds the client size last recorded while the window was
    ''' Normal; Resize lays out with these values when the form goes from Maximized back to Normal.
    ''' </summary>
    Private OldScaleHeight As Integer

    'フォームロード時or終了かどうかのフラグをセット
    Private FlagFormLoad As Boolean
    ''' <summary>
    ''' FlagResize is True only while Load applies bounds and window state, so the Resize events
    ''' raised there are ignored; FlagFormLoad stays False until Load ends.
    ''' </summary>
    Private FlagResize As Boolean

    '以前のウィンドウサイズを保持
    Private OldWindowState As FormWindowState

    'リストビューの項目数
    Public ListItemNum1 As Integer
    ''' <summary>
    ''' Row indexes of the section header rows found by SetListItemNum; ResetListItemNum sets each
    ''' one to -1, which means the header was not found.
    ''' </summary>
    Public ListItemNum2 As Integer
    Public ListItemNum3 As Integer

    ''' <summary>
    ''' Lower bounds for the size that ResizeEnd saves for the next Load.
    ''' </summary>
    Private Const MinHeight As Integer = 235
    Private Const MinWidth As Integer = 310

    '[Exif情報コピー]ボタン
    Private Sub cmdExifCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExifCopy.Click
        Dim i As Integer

        Me.Cursor = Cursors.WaitCursor

        With ListView1
            strExifInfo = String.Empty

            ' Each row becomes "name<Tab>value<CrLf>", so every row must have a second subitem or
            ' SubItems(1) raises an error.
            For i = 0 To .Items.Count - 1
                strExifInfo = strExifInfo & .Items(i).Text & vbTab & .Items(i).SubItems(1).Text & vbCrLf
            Next i
        End With

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(strExifInfo)

        ' The field is only a buffer for this copy and is emptied once the clipboard holds the
        ' text.
        strExifInfo = ""

        Me.Cursor = Cursors.Default
    End Sub

    '[閉じる]ボタン
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' The next Load and btnAddGPS read the index back from PicNumStorage(1), so the form
        ' reopens on the same file.
        PicNumStorage(1) = ThumbNailArcIndex

        Me.Close()
    End Sub

    '最後のファイル
    Private Sub cmdLast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLast.Click
        Dim strPath As String

        Dim arcPreVal As Integer

        ' ＳＥＴ ボタンダウン（前の値 <- 現在の値）
        arcPreVal = ThumbNailArcIndex

        ' ＳＥＴ ボタンダウン（最後撮る）
        ThumbNailArcIndex = frmMain.intFileKen - 1
        PicNumStorage(1) = ThumbNailArcIndex

        ' strMyFile is read one slot above the index: index 0 reads strMyFile(1), and the last
        ' index intFileKen - 1 reads strMyFile(intFileKen).
        strPath = mstrPath & strMyFile(ThumbNailArcIndex + 1)

        Call ExifListShow(strPath)

        ' Repaints frmMain's thumbnail panel from its off-screen image after the index changes.
        Call frmMain.ThumbNailRefreshFromOffScreen(frmMain.PicPanel.CreateGraphics)
    End Sub

    '次のファイル
    Private Sub cmdForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdForward.Click
        Dim strPath As String

        Dim arcPreVal As Integer

        ' ＳＥＴ ボタンダウン（前の値 <- 現在の値）
        arcPreVal = ThumbNailArcIndex

        ' ＳＥＴ ボタンダウン（次を撮る）＋ファイルカウント数
        ThumbNailArcIndex = ThumbNailArcIndex + 1

        ' Past the end, the increment is undone and nothing reloads: with intFileKen = 5 and index
        ' 4, the index becomes 5, 5 + 1 > 5 holds, and it goes back to 4.
        If (ThumbNailArcIndex) + 1 > frmMain.intFileKen Then
            ThumbNailArcIndex = ThumbNailArcIndex - 1
            Exit Sub
        Else
            PicNumStorage(1) = ThumbNailArcIndex
        End If

        strPath = mstrPath & strMyFile(ThumbNailArcIndex + 1)

        Call ExifListShow(strPath)

        Call frmMain.ThumbNailRefreshFromOffScreen(frmMain.PicPanel.CreateGraphics)
    End Sub

    '前のファイル
    Private Sub cmdBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBack.Click
        Dim strPath As String

        Dim arcPreVal As Integer

        ' ＳＥＴ ボタンダウン（前の値 <- 現在の値）
        arcPreVal = ThumbNailArcIndex

        ' ＳＥＴ ボタンダウン（前を撮る）
        ThumbNailArcIndex = ThumbNailArcIndex - 1

        ' Before the first file, the index is clamped back to 0 and PicNumStorage(1) keeps its
        ' value.
        If ThumbNailArcIndex < 0 Then
            ThumbNailArcIndex = 0
            Exit Sub
        Else
            PicNumStorage(1) = ThumbNailArcIndex
        End If

        strPath = mstrPath & strMyFile((ThumbNailArcIndex + 1))

        Call ExifListShow(strPath)

        Call frmMain.ThumbNailRefreshFromOffScreen(frmMain.PicPanel.CreateGraphics)
    End Sub

    '最初のファイル
    Private Sub cmdFirst_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFirst.Click
        Dim strPath As String

        Dim arcPreVal As Integer

        ' ＳＥＴ ボタンダウン（前の値 <- 現在の値）
        arcPreVal = ThumbNailArcIndex
        ' ＳＥＴ ボタンダウン（最初撮る）
        ThumbNailArcIndex = 0
        PicNumStorage(1) = ThumbNailArcIndex

        strPath = mstrPath & strMyFile(ThumbNailArcIndex + 1)

        Call ExifListShow(strPath)

        Call frmMain.ThumbNailRefreshFromOffScreen(frmMain.PicPanel.CreateGraphics)
    End Sub

    'リスト項目の初期化
    Private Sub ResetListItemNum()
        ' -1 marks a section header that SetListItemNum has not found.
        ListItemNum1 = -1
        ListItemNum2 = -1
        ListItemNum3 = -1
    End Sub

    'リスト項目番号をセット
    Private Sub SetListItemNum()
        Dim i As Integer
        Dim ItemText As String

        With ListView1
            ' Rows are scanned by position, and a later matching row overwrites an earlier one, so
            ' the last match of each header wins.
            For i = 1 To .Items.Count
                ItemText = .Items.Item(i - 1).Text
                If ItemText = "(Exif 撮影情報)" Then
                    ListItemNum1 = i - 1
                ElseIf ItemText = "(GPS情報)" Then
                    ListItemNum2 = i - 1
                ElseIf ItemText = "(JPEGファイル情報)" Then
                    ListItemNum3 = i - 1
                End If
            Next i
        End With
    End Sub

    'BigExif情報を閉じるとき
    Private Sub frmExifShow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the closing window state in m_frmExifShowWindowState, which Load reads on the
        ' next open.
        Call DoOpacity(Me)

        'フォームの状態を設定
        m_frmExifShowWindowState = Me.WindowState
    End Sub

    'BigExif情報をロードするとき
    Private Sub frmExifShow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strPath As String

        'BigExif情報の透明度設定
        Me.Opacity = 100

        ' Both flags are set before SetBounds, because that call and the WindowState change raise
        ' Resize during Load.
        FlagFormLoad = False
        FlagResize = True

        ' If the saved position fails frmMain's check, frmMain.SetfrmExifShowWindowPos runs before
        ' the saved values are applied below.
        If frmMain.IsLocationValid(m_frmExifShowLeft, m_frmExifShowTop, m_frmExifShowWidth, m_frmExifShowHeight, m_frmExifShowWindowState) = False Then
            frmMain.SetfrmExifShowWindowPos()
        End If

        ' A saved Minimized state reopens as Normal, so the form is never shown minimized.
        If m_frmExifShowWindowState = FormWindowState.Normal Or _
           m_frmExifShowWindowState = FormWindowState.Minimized Then
            Me.SetBounds(m_frmExifShowLeft, m_frmExifShowTop, m_frmExifShowWidth, m_frmExifShowHeight)
            Me.WindowState = FormWindowState.Normal
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        ElseIf m_frmExifShowWindowState = FormWindowState.Maximized Then
            ' The normal bounds are applied before maximizing, so OldScale holds the normal client
            ' size that Resize restores after un-maximizing.
            Me.SetBounds(m_frmExifShowLeft, m_frmExifShowTop, m_frmExifShowWidth, m_frmExifShowHeight)
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
            Me.WindowState = m_frmExifShowWindowState
        End If

        ' Resize events are handled again from here, but they lay out controls only after
        ' FlagFormLoad turns True.
        FlagResize = False
        FlagfrmExifOnceLoad = True

        ' Starts on the file index shared through PicNumStorage(1).
        ThumbNailArcIndex = PicNumStorage(1)

        strPath = mstrPath & strMyFile(ThumbNailArcIndex + 1)

        'コントロールの大きさ、位置を制御
        ControlArrange(Me.ClientRectangle.Width, Me.ClientRectangle.Height)

        OldWindowState = Me.WindowState

        ' When maximized, OldScale keeps the normal-size values taken above.
        If Me.WindowState = FormWindowState.Normal Then
            OldScaleWidth = Me.ClientRectangle.Width
            OldScaleHeight = Me.ClientRectangle.Height
        End If

        Call ExifListShow(strPath)

        ' From here on, Resize lays out controls.
        FlagFormLoad = True
    End Sub

    'コントロールの大きさ、位置を制御
    Private Sub ControlArrange(ByVal ScaleW As Integer, ByVal ScaleH As Integer)
        Dim ColWidth As Integer

        With ListView1
            ' The list fills the client width minus 5 and leaves a 50-pixel strip below it for the
            ' close button.
            .Width = ScaleW - .Left - 5
            .Height = ScaleH - .Top - 50

            ColWidth = .Width

            .LabelEdit = False

            ' Columns are rebuilt on each layout in a 2:5 width ratio: for a list 700 wide, the
            ' columns are 200 and 495.
            .Columns.Clear()
            .Columns.Add("項目名", CType(2 * ColWidth / 7, Integer), System.Windows.Forms.HorizontalAlignment.Left)
            .Columns.Add("情報", CType(5 * ColWidth / 7 - 5, Integer), System.Windows.Forms.HorizontalAlignment.Left)
        End With

        LabelPath.Width = ListView1.Width

        With cmdClose
            .Left = ListView1.Left + ListView1.Width - .Width - 10
            ' Because the list ends 50 pixels above the client bottom, this centres the button in
            ' that strip: a 23-pixel button sits 13.5 pixels lower, rounded to an Integer.
            .Top = ListView1.Top + ListView1.Height + ((ScaleH - ListView1.Top - ListView1.Height - .Height) / 2)
        End With
    End Sub

    'BigExifウィンドウのサイズ変更
    Private Sub frmExifShow_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        Dim ResizeWidth As Integer
        Dim ResizeHeight As Integer

        ' A minimized window keeps its layout and stored sizes unchanged.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        'リサイズ中、もしくはロード中でなければ
        If Not FlagResize Then
            If FlagFormLoad Then
                ' Coming back from Maximized to Normal, the layout uses the stored normal client
                ' size rather than the current one.
                If OldWindowState = FormWindowState.Maximized And Me.WindowState = FormWindowState.Normal Then
                    ResizeWidth = OldScaleWidth
                    ResizeHeight = OldScaleHeight
                Else
                    ' While the outer size is under 600 by 466, layout is skipped and the state is
                    ' taken as Normal.
                    If Me.Width < 600 Then
                        OldWindowState = FormWindowState.Normal
                        Exit Sub
                    End If
                    If Me.Height < 466 Then
                        OldWindowState = FormWindowState.Normal
                        Exit Sub
                    End If

                    ResizeWidth = Me.ClientRectangle.Width
                    ResizeHeight = Me.ClientRectangle.Height
                End If

                ' Stores the state so the next Resize can detect a change from Maximized to
                ' Normal.
                OldWindowState = Me.WindowState

                If Me.WindowState = FormWindowState.Normal Then
                    OldScaleWidth = Me.ClientRectangle.Width
                    OldScaleHeight = Me.ClientRectangle.Height
                End If

                'コントロールの大きさと位置を制御
                ControlArrange(ResizeWidth, ResizeHeight)
            End If
        End If
    End Sub

    '必要ならExifデータ表示
    '#407 フルパスでのファイル操作に対応
    Private Sub ExifListShow(ByRef strFilePath As String)
        Dim hDCSrc As Integer
        Dim hDCDest As Integer
        Dim hbmHandle As Integer
        Dim PicHeight As Integer
        Dim PicWidth As Integer
        Dim DestXOrigin As Integer
        Dim DestYOrigin As Integer
        Dim DestWidth As Integer
        Dim DestHeight As Integer
        Dim tBitmap As BitmapEx
        Dim strFileName As String

        ' Any runtime error jumps to L0 and ends the method silently, so the label, list and
        ' thumbnail may be only partly updated.
        On Error GoTo L0

        'ラベル
        LabelPath.Text = strFilePath

        'ファイル名
        strFileName = Path.GetFileName(strFilePath)

        ' ExifDataShow fills ListView1 with the file's Exif rows.
        Call ExifDataShow(strFilePath, strFileName, ListView1)

        Dim strBmp As Bitmap
        'サムネイルの表示 
        With ExifPic
            ' Only when DrawPic returns 0 does a new bitmap of the picture box's client size
            ' become ExifPic.Image, and the handle in hbmHandle is drawn onto it.
            If DrawPic(strFilePath, hbmHandle, .ClientRectangle.Width, .ClientRectangle.Height, True, 0, 0, 0, False) = 0 Then
                strBmp = New Bitmap(.ClientRectangle.Width, .ClientRectangle.Height)
                ExifPic.Image = strBmp
                With Graphics.FromImage(strBmp)
                    '３．生成した dc から DeviceContextハンドルを取得する
                    hDCDest = .HdcFromGraphics()

                    ' A zero handle leaves the new bitmap blank; any nonzero handle counts as
                    ' True.
                    If hbmHandle Then
                        '４．作業用のメモリデバイスコンテキスト Bitmap を作る
                        hDCSrc = CreateCompatibleDC(hDCDest)

                        '５．作業用 DC にイメージを選択
                        Call SelectObject(hDCSrc, hbmHandle)

                        '６．選択している Bitmap の大きさを調査
                        Call GetObject(hbmHandle, Marshal.SizeOf(GetType(BitmapEx)), tBitmap)

                        ' GetObject filled tBitmap, giving the source pixel size that PicRect
                        ' scales into the picture box.
                        PicWidth = tBitmap.bmWidth
                        PicHeight = tBitmap.bmHeight

                        'イメージのスケールを設定
                        Call PicRect(DestXOrigin, DestYOrigin, DestWidth, DestHeight, PicWidth, PicHeight, ExifPic.ClientRectangle.Height, ExifPic.ClientRectangle.Width)

                        'ＳＥＴ StretchBltモード。
                        Call SetStretchBltMode(hDCDest, 4)
                        Call SetBrushOrgEx(hDCDest, 0, 0, 0)

                        '７．作業用DCに選択している Bitmap を、表示する DC 上に転送する
                        Call StretchBlt(hDCDest, DestXOrigin, DestWidth, DestYOrigin, DestHeight, _
                                        hDCSrc, 0, 0, PicWidth, PicHeight, SRCCOPY)
                        '８．後始末
                        Call DeleteDC(hDCSrc)
                        ' The work DC and the bitmap handle are both freed here, and neither is
                        ' used again.
                        Call DeleteObject(hbmHandle)
                    End If

                    'Graphicの後始末
                    .ReleaseHdcOf(hDCDest)
                End With
            End If
        End With
' Target of On Error, so any failure above returns without a message.
L0:
    End Sub

    'Exif情報コピーボタン(ポップアップメニュー)
    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click
        Dim i As Integer

        ' Copies only the selected rows, in the same tab-separated format as the full copy; with
        ' no selection, nothing happens.
        If ListView1.SelectedItems.Count <> 0 Then
            Me.Cursor = Cursors.WaitCursor

            With ListView1
                strExifInfo = ""

                For i = 0 To .SelectedItems.Count - 1
                    strExifInfo = strExifInfo & .SelectedItems(i).Text & vbTab & .SelectedItems(i).SubItems(1).Text & vbCrLf
                Next i
            End With

            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(strExifInfo)

            strExifInfo = ""

            Me.Cursor = Cursors.Default
        End If
    End Sub

    'BigExifウィンドウ、サイズ変更終了
    Private Sub frmExifShow_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        'BigExifウィンドウサイズ変更終了前にBigExifウィンドウサイズと位置を取得
        m_frmExifShowLeft = Me.Left
        ' Saved width and height are raised to the minimums: a form 280 wide is saved as 310.
        m_frmExifShowTop = Me.Top

        If Me.Width >= MinWidth Then
            m_frmExifShowWidth = Me.Width
        Else
            m_frmExifShowWidth = MinWidth
        End If

        If Me.Height >= MinHeight Then
            m_frmExifShowHeight = Me.Height
        Else
            m_frmExifShowHeight = MinHeight
        End If
    End Sub

    'GPS情報処理
    '#404 新フォーマットNEF、HEICへの対応(79)
    Private Sub btnAddGPS_Click(sender As Object, e As EventArgs) Handles btnAddGPS.Click
        Dim strPath As String

        ' Reads the current index from PicNumStorage(1), which the navigation buttons keep up to
        ' date.
        ThumbNailArcIndex = PicNumStorage(1)

        strPath = mstrPath & strMyFile(ThumbNailArcIndex + 1)

        'HEICの場合
        If CheckIfHEICExifFile(strPath) Then
            ' HEIC files leave here, so the GPS dialog never opens for them.
            Exit Sub
        End If

        'GPS情報編集画面を開く
        frmGPSAddEx.ShowDialog(Me)
        System.Windows.Forms.Application.DoEvents()

        ' The Exif list is reloaded only when m_ReturnDialog is OK after the dialog closes.
        If m_ReturnDialog = DialogResult.OK Then
            'Exif情報表示
            Call ExifListShow(strPath)
        End If
    End Sub
End Class
