' Builds a print preview in which each selected photo fills one A4 portrait page of a spreadsheet
' report. PrintPreview works out a 3:4 picture area in millimetres and sets the sheet's column
' widths and row heights once. It then calls ExCopyPicScaling to choose the pixel size of the
' working copy before looping over the files. For each file, ExCopyPicDraw loads the image,
' shrinks it into a white-backed DIB held in the shared ExCopyPicture and returns its placement.
' PreviewPicPositioning adjusts that placement, and the picture is drawn onto its page. The
' CopyPic and CPixelToMill fields must be set before ExCopyPicDraw runs.
Option Strict Off
Option Explicit On

Imports Sky_eye.mDrawPicture
Imports System.Runtime.InteropServices
Imports XlsxReport
Module mPrintPreview
    ''' <summary>
    ''' Four Integers in the order of the Win32 RECT, so SetRect and FillRect can take it by
    ''' reference.
    ''' </summary>
    Structure RECTEx
        Dim intLeft As Integer
        Dim intTop As Integer
        Dim intRight As Integer
        Dim intBottom As Integer
    End Structure

    ''' <summary>
    ''' Values follow the OLE picture type codes; only MM_Bitmap is used when the picture
    ''' description is built.
    ''' </summary>
    Public Enum EnumPicType As Integer
        MM_Bitmap = 1
        MM_MetaFile = 2
        MM_EnhMetaFile = 4
    End Enum

    ''' <summary>
    ''' Initialize must be called before Data4 is touched, because VBFixedArray only records the
    ''' size and a structure's array field stays Nothing until ReDim.
    ''' </summary>
    Structure tagGUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <VBFixedArray(7)> Dim Data4() As Byte
        Sub Initialize()
            ReDim Data4(7)
        End Sub
    End Structure


    ''' <summary>
    ''' ExCopyPicDraw fills only cbSizeofStruct, PicType and Handle; Param1 and Param2 stay 0.
    ''' </summary>
    Structure tagPICTDESC
        Dim cbSizeofStruct As Integer
        Dim PicType As Integer
        Dim Handle As Integer
        Dim Param1 As Integer
        Dim Param2 As Integer
    End Structure

#If WINDOWS_DLL Then
    ''' <summary>
    ''' These declarations are compiled only when WINDOWS_DLL is defined.
    ''' </summary>
    Public Declare Function OleCreatePictureIndirect Lib "olepro32.dll" (ByRef lpPictDesc As tagPICTDESC, ByRef riid As System.Guid, ByVal fPictureOwnsHandle As Integer, ByRef iPic As stdole.IPictureDisp) As Integer
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Function GetDesktopWindow Lib "user32" () As Integer
    Public Declare Function GetDC Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer
    Public Declare Function ReleaseDC Lib "user32.dll" (ByVal hwnd As Integer, ByVal hDC As Integer) As Integer
#End If

    ' --- ビットマップ表示用変数 ---
    Public ExCopyPicture As stdole.IPictureDisp
    ''' <summary>
    ''' Pixel size of the working copy, set by ExCopyPicScaling and used by ExCopyPicDraw as the box
    ''' the loaded bitmap is fitted into.
    ''' </summary>
    Private CopyPicH As Integer 'ビットマップの高さ
    Private CopyPicW As Integer 'ビットマップの幅
    ''' <summary>
    ''' Millimetres per screen pixel, set in PrintPreview from the panel's DPI; at 96 DPI this is
    ''' 25.4 / 96, about 0.2646.
    ''' </summary>
    Private CPixelToMillX As Single
    Private CPixelToMillY As Single
    ''' <summary>
    ''' A and B form the correction A * PicW + B that PreviewPicPositioning adds to the rounded
    ''' width.
    ''' </summary>
    Private Const A As Double = -0.014158165
    Private Const B As Double = 1.53285724
    Private Const C As Double = -0.008069336
    Private Const D As Double = 1.244709985
    ''' <summary>
    ''' Checked once per file inside the print loop; when True, the page is ended and PrintPreview
    ''' returns.
    ''' </summary>
    Public FlagBreak As Boolean
    ''' <summary>
    ''' Dereferenced without a check, including in the Catch block, so it must refer to a form
    ''' before PrintPreview is called.
    ''' </summary>
    Public PrintPreviewForm As frmPreview = Nothing

    ''' <summary>
    ''' Disables the toolbar, shows a progress form with one step per selected file, computes the
    ''' layout, builds one page per file and opens the preview. The panel's Graphics is created only
    ''' to read its DPI and is disposed before the report is built.
    ''' </summary>
    Public Sub PrintPreview()
        Dim wRatio As Single = 4 / 3
        Dim CppixelG As Graphics = frmMain.PicPanel.CreateGraphics
        Try
            '行の幅と高さをシートの用紙サイズに合わせる 後
            frmMain.ToolStripEnabled(False)
            With frmProgressBar
                .Show(frmMain)
                .Text = "〈印刷準備中〉"
                .Refresh()
                .ProgressBar1.Maximum = SelectedTotalNum
                .ProgressBar1.Value = 0
                .Label1.Text = 1 & "/" & SelectedTotalNum.ToString
            End With

            '現在のスクリーンの解像度を取得
            Dim ScrWidth As Integer = My.Computer.Screen.Bounds.Width
            Dim ScrHeight As Integer = My.Computer.Screen.Bounds.Height

            'A4用紙のページ設定
            Dim paper_Height As Single = 296
            Dim Paper_Width As Single = 209

            'ページの設定
            Dim ColNumMax As Integer = 1 '最大列数
            Dim RowNumMax As Integer = 1 '最大行数

            Dim LeftMargin As Integer = 15
            Dim RightMargin As Integer = 12
            Dim TopMargin As Integer = 25
            Dim BottomMargin As Integer = 12

            '印刷可能な用紙の幅と高さ
            Dim Paper_Print_Width As Single = (Paper_Width - LeftMargin - RightMargin) / ColNumMax
            ' The picture area is portrait 3:4: with one column the printable width is 209 - 15 -
            ' 12 = 182 mm, so the height wanted is 182 * 4 / 3, about 242.67 mm.
            Dim Paper_Print_Height As Single = Paper_Print_Width * wRatio

            Dim Paper_Print_Height_MAX As Single = (paper_Height - TopMargin - BottomMargin) / RowNumMax
            Dim Paper_Print_Width_MAX As Single = Paper_Print_Height_MAX / wRatio

            '画像の出力サイズ
            Dim OutPicHeight As Single
            Dim OutPicWidth As Single

            ' The printable height is 296 - 25 - 12 = 259 mm, so 242.67 fits and the area is 182 x
            ' 242.67 mm; only a taller request falls back to the height-limited size.
            If Paper_Print_Height <= Paper_Print_Height_MAX Then
                OutPicHeight = Paper_Print_Height
                OutPicWidth = Paper_Print_Width
            Else
                OutPicHeight = Paper_Print_Height_MAX
                OutPicWidth = Paper_Print_Width_MAX
            End If

            ' The leftover space is split evenly: here V_Margin = (259 - 242.67) / 2, about 8.17,
            ' and H_Margin = (182 - 182) / 2 = 0.
            Dim V_Margin As Single = (paper_Height - TopMargin - BottomMargin - OutPicHeight) / 2
            Dim H_Margin As Single = (Paper_Width - LeftMargin - RightMargin - OutPicWidth) / 2

            '編集中の写真のコピー
            ExCopyPicScaling(OutPicHeight, OutPicWidth)

            '印刷ページ単位で作成
            Dim CopyPicH As Single
            Dim CopyPicW As Single
            Dim wL As Single
            Dim pT As Single

            'ピクセル当たりのミリ寸法を取得
            CPixelToMillX = 25.4 / CppixelG.DpiX
            CPixelToMillY = 25.4 / CppixelG.DpiY

            CppixelG.Dispose()

            ' Sheet-wide setup is done once, with the margins given as the same millimetre values
            ' used in the layout arithmetic above.
            With PrintPreviewForm.XlsxReport1
                .Visible = False
                .Start.Create(xlsx_version.xlsx_version2007)
                .Page.Begin("sheet1", "1")
                .Page.Attr.Size(xlsx_orientation.xlPortrait, , xlsx_paperSize.xlPaperA4)
                '印刷の拡大・縮小設定
                .Option.ScaleMode = XLSX_SCALEMODE.xlScaleModeMin

                .Page.Attr.Margin(TopMargin, BottomMargin, LeftMargin, RightMargin, 0, 0) '単位 mm
                .Option.ViewCaption = "印刷プレビュー "
                .Option.ViewSaveButtonHide = True
                .Option.DspMarginArea = True
                'プログレスダイアログの表示 
                .Option.ProgressDialog = False

                .Option.ViewProgressCount = SelectedTotalNum
                Dim coL As Integer = 0
                Dim rowN As Integer = 0

                ' Under Option Strict Off a non-zero Single counts as True, so the margin columns
                ' exist only when V_Margin is not 0; with 8.17 they get Int(8.17 / 1.97) = 4 and
                ' the picture column gets Int(242.67 / 1.97) = 123.
                If V_Margin Then
                    'ここに列毎の幅を設定
                    .Pos(coL, 0, coL, 0).ColWidth = Int(V_Margin / 1.97)
                    coL = coL + 1
                    rowN = rowN + 1
                End If
                .Pos(coL, 0, coL, 0).ColWidth = Int(OutPicHeight / 1.97)
                If V_Margin Then .Pos(coL + 1, 0, coL + 1, 0).ColWidth = Int(V_Margin / 1.97)

                '出力する写真の領域を設定
                '行毎の高さを設定
                Dim rowInx As Integer = 0
                Dim coLnum As Integer = 0
                Dim coly0 As Integer = 0
                If H_Margin Then
                    .Pos(0, rowInx, 0, rowInx).RowHeight = Int(H_Margin / 0.325)
                    rowInx = 1
                    coLnum = coLnum + 1
                    coly0 = coly0 + 1
                End If
                ' 4.875 is 15 x 0.325, so newRowP rows of height 15 cover whole steps of the width
                ' and newRowE takes the rest: Int(182 / 4.875) = 37 rows, then Int(560 - 555) = 5
                ' for one more row.
                Dim newRowP As Integer = Int(OutPicWidth / 4.875)
                Dim newRowY As Integer
                For newRowY = 1 To newRowP
                    .Pos(0, rowInx + newRowY - 1, 0, rowInx + newRowY - 1).RowHeight = 15
                Next
                Dim newRowE As Integer = Int(OutPicWidth / 0.325 - 15 * newRowP)
                Dim coly1 As Integer
                ' A remainder row makes coly1 point at it and adds one to the counts; in the
                ' example coly1 = 37, rowInx = 38 and coLnum = 38.
                If newRowE > 0 Then
                    .Pos(0, rowInx + newRowP, 0, rowInx + newRowP).RowHeight = newRowE
                    coly1 = rowInx + newRowP
                    rowInx = rowInx + newRowP + 1
                    coLnum = coLnum + newRowP + 1
                Else
                    coly1 = rowInx + newRowP - 1
                    rowInx = rowInx + newRowP
                    coLnum = coLnum + newRowP
                End If
                If H_Margin Then
                    .Pos(0, rowInx, 0, rowInx).RowHeight = Int(H_Margin / 0.325)
                    coLnum = coLnum + 1
                End If
                ' Merges the picture column over rows coly0 to coly1, so the image sits in one
                ' joined cell.
                .Pos(rowN, coly0, rowN, coly1).Attr.Joint = True

                '出力する画像が入るサイズの空行を設定
                For fileCount As Integer = 1 To SelectedTotalNum

                    With frmProgressBar
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                        .Label1.Text = fileCount & "/" & SelectedTotalNum.ToString()
                    End With
                    ' DoEvents lets pending window messages run, so FlagBreak can change between
                    ' files.
                    System.Windows.Forms.Application.DoEvents()
                    If FlagBreak Then
                        Beep()
                        .Page.End()
                        '処理を中断する時の動作
                        frmProgressBar.Hide()
                        frmProgressBar.Close()
                        Exit Sub
                    End If

                    ' Each pass resets rowInx and coL to the picture cell, skipping the margin row
                    ' and column when they exist.
                    .Page.Start(1, coLnum)
                    rowInx = 0
                    coL = 0
                    If H_Margin Then rowInx = 1
                    If V_Margin Then coL = 1
                    'ここで塗り足し込みのコピー・新規作成
                    ExCopyPicDraw(strMyFile(PicNumStorage(fileCount) + 1), wL, pT, CopyPicW, CopyPicH, OutPicHeight, OutPicWidth)

                    ' 1.97 is the same step used for ColWidth above, so the width correction
                    ' follows the column grid.
                    PreviewPicPositioning(wL, pT, CopyPicW, CopyPicH, OutPicHeight, OutPicWidth, 1.97!)

                    ' The millimetre placement from the two calls above is multiplied by 56.7 for
                    ' the canvas.
                    .Pos(coL, rowInx, coL, rowInx).Canvas.Draw(ExCopyPicture, wL * 56.7, pT * 56.7, CopyPicW * 56.7, CopyPicH * 56.7)
                    .Page.Next(True)
                Next

                .Page.End()
                ' The last DIB is freed only after Page.End, once its Canvas.Draw is done.
                ExCopyPictureClear()
                '印刷プレビュー画面表示 
                'プログレスダイアログを閉じる
                frmProgressBar.Hide()
                frmProgressBar.Close()
                .Option.OverFit = True '印刷範囲を自動で用紙に合わせてくれるかも？
                .Option.ViewPage = 1
                .Out.PreView()
                .Visible = True
            End With

        Catch
            ' Any failure in the preview ends here: the progress form is closed, the report
            ' component's ErrorMessage is shown, the toolbar is re-enabled and the last DIB is
            ' freed.
            If IsFormShown("frmProgressBar") Then frmProgressBar.Close()
            MessageBox.Show(PrintPreviewForm.XlsxReport1.ErrorMessage, "印刷プレビューエラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PrintPreviewForm.Hide()
            frmMain.ToolStripEnabled(True)
            ExCopyPictureClear()

        End Try

    End Sub
    ''' <summary>
    ''' Deletes the GDI bitmap behind ExCopyPicture by its handle and drops the reference; a zero
    ''' handle is skipped and any error is swallowed.
    ''' </summary>
    Public Sub ExCopyPictureClear()
        Try
            If ExCopyPicture IsNot Nothing Then
                If ExCopyPicture.Handle Then DeleteObject(ExCopyPicture.Handle)
                ExCopyPicture = Nothing
            End If
        Catch
            '履歴で戻った時にエラーが発生する環境の対策
        End Try
    End Sub

    ' --- 印刷プレビュー用写真の位置決め（改定） ---
    Private Sub PreviewPicPositioning(ByRef pL As Single,
    ByRef pt As Single, ByRef pW As Single, ByRef pH As Single, ByRef PicW As Single, ByRef PicH As Single, ColPoint As Single)
        ' Corrects the millimetre width and left offset. PicW is rounded down to whole ColPoint
        ' steps and A * PicW + B is added: for 242.67 and 1.97 that is 123 x 1.97 - 1.90, about
        ' 240.41. A left offset above 0.1 is kept and scaled with the width by 240.41 / 242.67;
        ' otherwise the picture starts at 0 and takes the corrected width outright.
        If pL > 0.1 Then
            'まず2次式から「幅（当該データシートの値）」を求める
            Dim PicWdth1 As Single = Int(PicW / ColPoint) * ColPoint + (A * PicW + B)
            pL = pL * PicWdth1 / PicW
            pW = pW * PicWdth1 / PicW

        Else
            pL = 0
            pW = Int(PicW / ColPoint) * ColPoint + (A * PicW + B)
        End If

        ' Top offsets under 0.1 mm, negatives included, are clamped to 0; pH is never changed.
        If pt < 0.1 Then
            pt = 0
        End If

    End Sub

    ' --- 編集中の写真のコピー ---
    Private Sub ExCopyPicScaling(ByVal PicW As Single, ByVal PicH As Single)

        ' Turns the millimetre size into pixels at the panel's DPI, enlarges the longer side 2.5
        ' times up to 2000 and derives the other side from the original ratio. At 96 DPI, 242.67 x
        ' 182 mm gives 917 x 688 pixels; 2.5 x 917 exceeds 2000, so CopyPicW = 2000 and CopyPicH =
        ' 2000 x 688 / 917, stored as 1501.
        Dim CppixelG As Graphics = frmMain.PicPanel.CreateGraphics
        '画像の解像度の縦横比を計算
        Dim CpX As Single = CppixelG.DpiX / 25.4
        Dim CpY As Single = CppixelG.DpiY / 25.4
        CppixelG.Dispose()

        '現在サイズの片端幅を求める
        Dim wEduW As Integer = PicW * CpX
        Dim wEduH As Integer = PicH * CpY
        Dim wEduIniX As Integer = wEduW
        Dim wEduIniY As Integer = wEduH
        ' Ties go to the width branch.
        If wEduW >= wEduH Then
            '解像度を２．５倍（２０００サイズまで）
            If 2.5 * wEduW <= 2000 Then
                wEduW = 2.5 * wEduW
            Else
                wEduW = 2000
            End If
            CopyPicW = wEduW
            CopyPicH = CopyPicW * wEduIniY / wEduIniX
        Else
            '解像度を２．５倍（２０００サイズまで）
            If 2.5 * wEduH <= 2000 Then
                wEduH = 2.5 * wEduH
            Else
                wEduH = 2000
            End If
            CopyPicH = wEduH
            CopyPicW = CopyPicH * wEduIniX / wEduIniY
        End If
    End Sub

    ' --- 写真位置決め情報の取得 ---
    Public Sub GetPicRect(ByRef pL As Integer, ByRef pw As Integer, ByRef pT As Integer, ByRef ph As Integer, ByVal bW As Integer,
    ByVal bH As Integer, ByVal PicH As Integer, ByVal PicW As Integer)
        ' Centres a bW x bH bitmap in a PicW x PicH box; note that PicH comes before PicW. A
        ' bitmap at least as tall as the box is scaled to its height, a shorter one keeps its
        ' size. Either way, if under 0.1 of side room is left, it is rescaled to the box width and
        ' centred vertically. Example: 3000 x 4000 in 2000 x 1501 gives ph = 1501, pw = 1126 and
        ' pL = 437.
        If bH >= PicH Then
            ph = PicH
            pw = CSng(bW) * ph / bH
            pL = (PicW - pw) / 2.0F
            pT = 0
            If pL < 0.1 Then
                pw = PicW
                ph = CSng(bH) * pw / bW
                pL = 0
                pT = (PicH - ph) / 2.0F
            End If
        Else
            ph = bH
            pw = bW
            pL = (PicW - pw) / 2.0F
            pT = (PicH - ph) / 2.0F
            If pL < 0.1 Then
                pw = PicW
                ph = CSng(bH) * pw / bW
                pL = 0
                pT = (PicH - ph) / 2.0F
            End If
        End If
    End Sub

    ' --- 編集中の写真のコピー ---
    Private Sub ExCopyPicDraw(ByVal strFileName As String, ByRef pL As Single,
    ByRef pt As Single, ByRef pW As Single, ByRef pH As Single, ByVal PictW As Single, ByVal PictH As Single)

        ' Loads one image file, copies it into a new 24-bit DIB fitted to CopyPicW x CopyPicH and
        ' stores it as ExCopyPicture. Through pL, pt, pW and pH it returns the millimetre
        ' rectangle inside PictW x PictH. Errors are swallowed; a failed load leaves ExCopyPicture
        ' Nothing.
        Dim bitmapHWND As Integer
        Dim bitmap As BitmapEx
        Dim bWidth As Integer
        Dim bHeight As Integer

        Dim m_ole As stdole.IPictureDisp = Nothing
        Dim iid As New Guid("00020400-0000-0000-C000-000000000046")
        Dim pd As tagPICTDESC
        Dim PicW As Single
        Dim PicH As Single
        Dim cWidth As Integer 'ビットマップの幅
        Dim cHeight As Integer 'ビットマップの高さ
        Dim cLeft As Integer
        Dim cTop As Integer
        Dim dX As Integer 'デスクトップのデバイスコンテキスト
        Dim dcMemory As Integer 'トレーシングペーパーの画像デバイスコンテキスト
        Dim dcMemoryOld As Integer 'まえの選択オブジェクト
        Dim dcBitmap As Integer
        Dim bmi As New BITMAPINFO
        Dim lpBits As Integer
        Dim rect As RECTEx
        Try
            Dim fileName As String = mstrPath & strFileName

            'まず撮影された画像のコピー
            If ExCopyPicture IsNot Nothing AndAlso ExCopyPicture.Handle Then DeleteObject(ExCopyPicture.Handle)
            ExCopyPicture = Nothing
            pd.cbSizeofStruct = Marshal.SizeOf(pd) '構造体の大きさ
            pd.PicType = EnumPicType.MM_Bitmap  'ビットマップ
            m_ole = Nothing
            Dim pWidth As Integer = CopyPicW
            Dim pHeight As Integer = CopyPicH
            Dim cff As Boolean = False
            Dim nRet As Integer
            Dim pdX As Integer = PicW
            Dim pdY As Integer = PicH
            Dim hsc As Integer = 0
            Dim DrawR As Integer = DrawPic(fileName, bitmapHWND, pWidth, pHeight, cff, pdX, pdY, hsc, False)
            PicH = pdY
            PicW = pdX

            ' Only a zero result with a non-zero bitmap handle is processed; otherwise the out
            ' parameters stay as passed in.
            If DrawR = 0 AndAlso bitmapHWND Then
                'デスクトップのデバイスコンテキスト取得
                Dim hDesktop As Integer = GetDesktopWindow()
                dX = GetDC(hDesktop)

                'ビットマップの情報取得
                GetObject(bitmapHWND, Marshal.SizeOf(GetType(BitmapEx)), bitmap)
                bWidth = bitmap.bmWidth
                bHeight = bitmap.bmHeight

                '表示サイズとその位置取得
                GetPicRect(cLeft, cWidth, cTop, cHeight, bWidth, bHeight, CopyPicH, CopyPicW)

                '印刷に適した方法でDIBを生成する
                bmi.Initialize()
                With bmi.bmiHeader
                    .biSize = Marshal.SizeOf(bmi.bmiHeader)
                    .biBitCount = 24
                    '正のときは左下が原点、負のときは左上が原点
                    .biHeight = -cHeight
                    .biWidth = cWidth
                    .biPlanes = 1 'デバイスの面数。1を指定します。
                    .biCompression = 0 'BI_RGB
                End With
                'デバイスコンテキストを作成
                'MemoryDCの作成。
                dcMemory = CreateCompatibleDC(dX)
                '作成したメモリーデバイスコンテキストに対し、ビットマップを選択し、その領域にコピーする。
                SelectObject(dcMemory, bitmapHWND)
                '印刷に適したdibを生成する
                dcBitmap = CreateDIBSection(dX, bmi, 0, lpBits, 0, 0)
                ' If the DIB section cannot be created, ExCopyPicture stays Nothing, but the
                ' memory DC, source bitmap and desktop DC are still released below.
                If dcBitmap Then
                    '書き込み用のデバイスコンテキスト作成
                    Dim dcWrite As Integer = CreateCompatibleDC(dX)
                    '書き込み用dcにdibセクションを選択する
                    dcMemoryOld = SelectObject(dcWrite, dcBitmap)
                    '縮小処理
                    SetRect(rect, 0, 0, cWidth, cHeight)
                    '塗り潰しブラシのハンドルを生成する
                    Dim brush As Integer = CreateSolidBrush(RGB(255, 255, 255))
                    '新しいブラシを書き込み用dcに選択する
                    Dim oldBrush As Integer = SelectObject(dcWrite, brush)
                    '領域を塗り潰し
                    FillRect(dcWrite, rect, brush)
                    'もとのブラシを書き込み用dcに選択する
                    SelectObject(dcWrite, oldBrush)
                    '不要になったブラシを削除する
                    DeleteObject(brush)
                    ' Halftone averages source pixels while shrinking; the previous mode is kept
                    ' in nRet and restored before the DC is deleted.
                    nRet = SetStretchBltMode(dcWrite, STRETCH_HALFTONE) 'STRETCH_HALFTONE
                    SetBrushOrgEx(dcWrite, 0, 0, 0)
                    'ビットマップの転送
                    StretchBlt(dcWrite, 0, 0, cWidth, cHeight, dcMemory, 0, 0, bWidth, bHeight, SRCCOPY) 'SRCCOPY
                    '書き込み用dcのstrechbltモードを元に戻す
                    SetStretchBltMode(dcWrite, nRet)
                    '書き込み用dcのもとのオブジェクト選択する
                    SelectObject(dcWrite, dcMemoryOld)
                    '書き込み用dc削除
                    DeleteDC(dcWrite)
                    'IPictureへ変換
                    pd.Handle = dcBitmap
                    ' With fPictureOwnsHandle set to 0 the picture does not own dcBitmap: the program
                    ' deletes it itself when the picture is cleared or replaced. Any non-negative
                    ' HRESULT counts as success.
                    If OleCreatePictureIndirect(pd, iid, 0, m_ole) >= 0 Then
                        ' The DIB handle now lives on in ExCopyPicture; ExCopyPictureClear or the
                        ' next call here deletes it.
                        ExCopyPicture = m_ole
                        m_ole = Nothing
                    End If
                End If
                'デバイスコンテキストの削除
                DeleteDC(dcMemory)
                '作成ビットマップの削除
                DeleteObject(bitmapHWND)
                'デスクトップデバイスコンテキストの削除
                ReleaseDC(hDesktop, dX)
                ' An image larger than the area in either direction is fitted; otherwise it is
                ' drawn at screen scale and centred. Example at 96 DPI with 3000 x 4000 pixels in
                ' 242.67 x 182 mm: the height of about 1058 mm overflows, so pH = 182, pW = 3000 x
                ' 182 / 4000 = 136.5 and pL is about 53.08.
                If ((PicW * CPixelToMillX > PictW) Or (PicH * CPixelToMillY > PictH)) Then
                    '印刷可能な範囲をオーバーしている時
                    If PicH * CPixelToMillY >= PictH Then '高さ方向をオーバー 全体の高さを印刷可能領域で説明
                        pH = PictH
                        pW = PicW * pH / PicH
                        pL = (PictW - pW) / 2
                        pt = (PictH - pH) / 2
                        ' When the height fit leaves under 0.1 mm at the sides, the width limit
                        ' wins and the height follows the pixel ratio.
                        If pL < 0.1 Then
                            pW = PictW
                            pH = PicH * pW / PicW
                            pL = (PictW - pW) / 2
                            pt = (PictH - pH) / 2
                        End If
                    Else
                        ' Only the width overflows: start at screen scale, then the pL check
                        ' shrinks the picture to the full width.
                        pH = PicH * CPixelToMillY
                        pW = PicW * CPixelToMillX
                        pL = (PictW - pW) / 2
                        pt = (PictH - pH) / 2
                        If pL < 0.1 Then
                            pW = PictW
                            pH = PicH * pW / PicW
                            pL = (PictW - pW) / 2
                            pt = (PictH - pH) / 2
                        End If
                    End If
                Else
                    ' The image fits at screen scale, so pW and pH are at most the area size and
                    ' pL and pt are never negative here.
                    pW = PicW * CPixelToMillX
                    pH = PicH * CPixelToMillY
                    pL = (PictW - pW) / 2
                    pt = (PictH - pH) / 2
                End If
            Else
                'DrawPic（）でエラーが発生した場合（最後の撮影写真を削除し前の写真が最後になった時など）
            End If
        Catch
            '履歴で戻った時にエラーが発生する環境の対策
        End Try
    End Sub

End Module
