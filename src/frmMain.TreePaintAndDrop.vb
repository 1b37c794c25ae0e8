' Provides the main form's folder-tree drawing and drop handling, plus a few image and file
' helpers. MakeNoImagehBitmap builds a gray placeholder GDI bitmap whose handle lives in
' NoImagehBitmap, and DeleteNoImagehBitmap frees it. TreeViewPaint draws each node's child count
' beside it, and ResetNodeHighlight restores the colors of the highlighted node. Tv1_DragDrop
' takes thumbnails selected in mDrawPicture, asks for confirmation, then copies or moves their
' files into the folder of the node under the cursor.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ComponentModel.Com2Interop
'Imports Interop.Shell32
Imports Microsoft.VisualBasic.Devices
Imports Newtonsoft.Json.Linq
Imports Sky_eye.mDrawPicture
Imports Sky_eye.mPrintPreview

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "宣言部分"

#End Region

#Region "変数として使用"


#End Region

    ''' <summary>
    ''' Zeroing the field after deletion makes a repeat call do nothing, so MakeNoImagehBitmap can
    ''' call this first without freeing a handle twice.
    ''' </summary>
    Private Sub DeleteNoImagehBitmap()
        If NoImagehBitmap <> 0 Then
            DeleteObject(NoImagehBitmap)
            NoImagehBitmap = 0
        End If
    End Sub

    ''' <summary>
    ''' Stretches the 32x32 resource image onto a MyW by MyH light-gray 24-bit DIB section and keeps
    ''' that handle in NoImagehBitmap. The old handle is freed first and any exception is swallowed,
    ''' so a failure before the final assignment leaves NoImagehBitmap at 0.
    ''' </summary>
    Private Sub MakeNoImagehBitmap()
        Dim g As Graphics = Nothing
        Dim bmi As BITMAPINFO = New BITMAPINFO()
        Try
            DeleteNoImagehBitmap()
            g = PicPanel.CreateGraphics()

            bmi.Initialize()
            With bmi.bmiHeader
                .biSize = System.Runtime.InteropServices.Marshal.SizeOf(bmi.bmiHeader)
                .biBitCount = 24
                ' A positive height makes this a bottom-up DIB.
                .biHeight = MyH
                .biWidth = MyW
                .biPlanes = 1
                .biCompression = BI_RGB
            End With

            Dim SrchBitmap As Integer = GdiHandles.HBitmapFromBitmap(My.Resources.image32x32.ToBitmap())
            ' The Catch does no cleanup, so this early exit disposes the Graphics itself.
            If SrchBitmap = 0 Then
                g.Dispose()
                Exit Sub
            End If

            Dim dc As Integer = GdiHandles.HdcFromGraphics(g)
            Dim srcDC As Integer = CreateCompatibleDC(dc)
            Dim backup As Integer = SelectObject(srcDC, SrchBitmap)

            Dim Src As BitmapEx = Nothing
            ' The source bitmap's real width and height are read here, so PicRect works from
            ' actual pixels rather than an assumed 32x32.
            GetBitmapObject(SrchBitmap, Marshal.SizeOf(GetType(BitmapEx)), Src)
            Dim cx As Integer = Src.bmWidth
            Dim cy As Integer = Src.bmHeight

            Dim x As Integer
            Dim y As Integer
            Dim tx As Integer
            Dim ty As Integer
            ' PicRect returns the destination position and size through its ByRef arguments, based
            ' on the source size and MyH/MyW.
            PicRect(x, tx, y, ty, cx, cy, MyH, MyW)
            '-----------------------------

            ' 描画先のビットマップ
            Dim ppvBits As Integer
            Dim hBmp As Integer = CreateDIBSection(dc, bmi, DIB_Usage.DIB_RGB_COLORS, ppvBits, 0, 0)

            ' When creation fails, hBmp is 0, NoImagehBitmap stays 0, and only the source-side
            ' objects are released below.
            If hBmp Then
                ' 描画元のBitmapデータ
                Dim destDC As Integer = CreateCompatibleDC(dc)
                Dim oldDestObject As Integer = SelectObject(destDC, hBmp)

                Dim wrc As RECTEx
                SetRect(wrc, 0, 0, MyW, MyH)
                '背景を塗りつぶし
                Dim BrushHandle As Integer = CreateSolidBrush(RGB(224, 224, 224))
                Dim OldBrushHandle As Integer = SelectObject(destDC, BrushHandle)
                FillRect(destDC, wrc, BrushHandle)
                ' The old brush is selected back before DeleteObject because a GDI object should
                ' not be deleted while it is selected into a DC.
                SelectObject(destDC, OldBrushHandle)
                DeleteObject(BrushHandle)

                ' 拡大時にスムーズにする
                SetStretchBltMode(destDC, StretchBltMode.STRETCH_HALFTONE)
                ' After switching to halftone stretching, the brush origin has to be reset, or the
                ' halftone pattern can be misaligned.
                SetBrushOrgEx(destDC, 0, 0, 0)
                StretchBlt(destDC, x, y, tx, ty, srcDC, 0, 0, cx, cy, TernaryRasterOperations.SRCCOPY)
                SelectObject(destDC, oldDestObject)
                DeleteDC(destDC)

                ' Deselecting hBmp from destDC before this assignment means the stored bitmap is
                ' no longer selected into any DC.
                NoImagehBitmap = hBmp
            End If

            ' The original object is restored before the DC and the source bitmap are deleted, for
            ' the same reason as with the brush.
            SelectObject(srcDC, backup)
            DeleteDC(srcDC)
            DeleteObject(SrchBitmap)

            GdiHandles.ReleaseHdcOf(g, dc)
            dc = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel black rounded outline (corner radius MaxStep) over a 198x48 area of a fixed
    ''' image file and saves the result as a new PNG; no Handles clause wires it to an event.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Dim rect As New Rectangle(0, 0, 198, 48)
        Dim path As Drawing2D.GraphicsPath = GetRoundRect(rect, MaxStep)

        Dim BmpFile As String = "C:\Users\user\Downloads\image.png"
        Dim img As New Bitmap(BmpFile)

        '現在のBitmapを変更するGraphicsを作成
        Dim g As Graphics = Graphics.FromImage(img)

        'アンチエイリアス（スムージング）モードにする
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        '線を描く
        g.DrawPath(New Pen(Color.Black, 2), path)

        'リソースを解放する
        g.Dispose()

        img.Save("C:\Users\user\Downloads\image2.png", System.Drawing.Imaging.ImageFormat.Png)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Traces the outline clockwise from the top-left corner, with each corner a 90° arc inside a
    ''' square of side 2*radius. For example, rect (0,0,198,48) with radius 10 puts the top-left arc
    ''' in (0,0,20,20) and runs the top edge from x=10 to x=188. A radius above half the height
    ''' makes the corner arcs overlap.
    ''' </summary>
    Public Function GetRoundRect(ByVal rect As Rectangle, ByVal radius As Integer) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath()

        path.StartFigure()
        path.AddArc(rect.Left, rect.Top, radius * 2, radius * 2, 180, 90)
        path.AddLine(rect.Left + radius, rect.Top, rect.Right - radius, rect.Top)
        path.AddArc(rect.Right - radius * 2, rect.Top, radius * 2, radius * 2, 270, 90)
        path.AddLine(rect.Right, rect.Top + radius, rect.Right, rect.Bottom - radius)
        path.AddArc(rect.Right - radius * 2, rect.Bottom - radius * 2, radius * 2, radius * 2, 0, 90)
        path.AddLine(rect.Right - radius, rect.Bottom, rect.Left + radius, rect.Bottom)
        path.AddArc(rect.Left, rect.Bottom - radius * 2, radius * 2, radius * 2, 90, 90)
        path.AddLine(rect.Left, rect.Bottom - radius, rect.Left, rect.Top + radius)
        path.CloseFigure()

        Return path
    End Function

    ''' <summary>
    ''' The byte count divided by 1024 becomes a Single, and the implicit return conversion rounds
    ''' it to the nearest even integer: 1536 bytes gives 1.5, which becomes 2, and 2560 bytes gives
    ''' 2.5, which also becomes 2.
    ''' </summary>
    Public Function GetFileSize(ByVal tmpFilePath As String) As Integer
        Dim cFileSize As IO.FileInfo
        cFileSize = New IO.FileInfo(tmpFilePath)
        '(キロバイト)
        Return cFileSize.Length / 1024.0F
    End Function

    ''' <summary>
    ''' Reads the NMCUSTOMDRAW structure behind the message's LParam and writes "( n )" in blue to
    ''' the right of the node, where n is that node's direct child count.
    ''' </summary>
    Public Sub TreeViewPaint(ByRef m As Message)
        Dim nmcd As NMCUSTOMDRAW = CType(Marshal.PtrToStructure(m.LParam, GetType(NMCUSTOMDRAW)), NMCUSTOMDRAW)
        Dim g As Graphics = Graphics.FromHwnd(Tv1.Handle)

        ' Or evaluates both sides, so drawing is skipped when either coordinate is zero.
        If nmcd.x1 = 0 Or nmcd.y1 = 0 Then
            g.Dispose()
            Exit Sub
        End If

        ' The node is looked up one pixel inside the drawing rectangle, and the text starts 5
        ' pixels past the node's bounds, offset by x1.
        Dim node As TreeNode = Tv1.GetNodeAt(nmcd.x1 + 1, nmcd.y1 + 1)
        Dim tx As Integer = nmcd.x1 + node.Bounds.X + node.Bounds.Width + 5
        Dim ty As Integer = nmcd.y1
        Dim sNodeNum As String = "( " & node.Nodes.Count.ToString & " )"

        g.DrawString(sNodeNum, Tv1.Font, Brushes.Blue, tx, ty, System.Drawing.StringFormat.GenericTypographic)
        g.Dispose()

    End Sub

    Private Sub Tv1_GotFocus(sender As Object, e As EventArgs) Handles Tv1.GotFocus
        FlagTv1GetFocus = True
    End Sub


    ''' <summary>
    ''' A still-selected node gets the gray background and white text; any other node gets the
    ''' tree's own colors back. Clearing the click and highlight references and refreshing
    ''' afterwards keeps later handlers from acting on a stale node.
    ''' </summary>
    Private Sub ResetNodeHighlight()
        If Me.m_nodeHighlight IsNot Nothing Then
            If Me.m_nodeHighlight.IsSelected Then
                Me.m_nodeHighlight.BackColor = cPublicVar.ToColor(cPublicVar.RGBGrayColor)
                Me.m_nodeHighlight.ForeColor = Color.White
            Else
                Me.m_nodeHighlight.BackColor = Me.Tv1.BackColor
                Me.m_nodeHighlight.ForeColor = Me.Tv1.ForeColor
            End If
        End If

        clickedNode = Nothing
        RightButtonClickedNode = Nothing
        Me.m_nodeHighlight = Nothing

        Me.Tv1.Refresh()
    End Sub

    '画像をドロップする処理
    Private Sub Tv1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Tv1.DragDrop

        ResetNodeHighlight()

        Dim strMsg As String

        Dim i As Integer
        Dim SelectedTotalNum As Integer
        Dim DropEffect As DragDropEffects

        ' Only drags that began on a thumbnail are handled; other drops fall through and do
        ' nothing.
        If FlagThumbNailMouseDown = True Then
            'CopyかMoveの場合処理を行う
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            If e.Effect <> DragDropEffects.Copy And e.Effect <> DragDropEffects.Move Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－

            Dim m_nodeTarget As TreeNode = Me.Tv1.GetNodeAt(Me.Tv1.PointToClient(New Point(e.X, e.Y)))  'ドロップ先のノード

            If m_nodeTarget Is Nothing Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            'ドロップ先のノードのフルパス名を取得する
            Dim DropPath As String = GetPathFromPIDL(CType(m_nodeTarget.Tag, CShItem).PIDL)

            If DropPath = String.Empty Then
                If Not Me.m_nodeDrag Is Nothing Then
                    Me.m_nodeDrag.BackColor = Me.Tv1.BackColor
                    Me.m_nodeDrag = Nothing
                End If
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' Only Ctrl pressed alone selects copy; no modifier, or any other combination such as
            ' Ctrl+Shift, selects move.
            Dim nKey As Keys = ModifierKeys
            SelectedTotalNum = mDrawPicture.SelectedTotalNum
            If nKey = Keys.Control Then
                strMsg = "選択された写真を" & DropPath & vbCrLf & "にコピーします。よろしいですか？"
                cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_ThumbnailPicCopy
                DropEffect = DragDropEffects.Copy
            Else
                strMsg = "選択された写真を" & DropPath & vbCrLf & "に移動します。よろしいですか？"
                cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_ThumbnailPicMove
                DropEffect = DragDropEffects.Move
            End If

            If MessageBox.Show(strMsg, "sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                If Not Me.m_nodeDrag Is Nothing Then
                    Me.m_nodeDrag.BackColor = Me.Tv1.BackColor
                    Me.m_nodeDrag = Nothing
                End If
                e.Effect = DragDropEffects.None
                Exit Sub
            Else
                ' DoEvents lets the form repaint once the dialog closes, before the file work
                ' starts.
                Application.DoEvents()

                Dim Filters As String
                Dim strFileTitle() As String

                SelectedTotalNum = mDrawPicture.SelectedTotalNum
                Filters = mDrawPicture.mstrPath   'フォルダのフルパス
                ' The array has SelectedTotalNum+1 slots with index 0 unused. Each entry joins the
                ' folder path with strMyFile at PicNumStorage(i)+1, so if PicNumStorage(1) is 4,
                ' the first file comes from strMyFile(5).
                ReDim strFileTitle(SelectedTotalNum)
                For i = 1 To SelectedTotalNum
                    strFileTitle(i) = Filters & strMyFile(PicNumStorage(i) + 1)
                Next i

                Dim tmpFileRemv() As Boolean = Nothing
                ' The selected files go to DropPath with the chosen copy or move effect, and
                ' TvPicNumRefresh then updates the tree's counts.
                FileCopyWithOverWrite(strFileTitle, tmpFileRemv, Nothing, DropPath, 0, DropEffect)

                TvPicNumRefresh()
            End If
        End If

    End Sub

End Class
