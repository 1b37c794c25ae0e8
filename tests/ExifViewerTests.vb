Imports System.Reflection
Imports ImageMagick

' The Exif pane's degree unit, the degree texts and the GPS editor's coordinate parse (issue 11).
Public Class ExifViewerTests
    Inherits ProgramTest

    ' mnuD / mnuDMS set m_DegUnit and show the pane again through ExifDataShow.
    <Fact>
    Public Sub ExifPane_ShowsLatitudeInDegrees_WhenTheUnitIsDegrees()
        Dim file As String = Folder & "u.jpg"
        Using img As New MagickImage(MagickColors.Blue, 16, 16)
            Dim exif As New ExifProfile()
            exif.SetValue(ExifTag.GPSLatitudeRef, "S")
            exif.SetValue(ExifTag.GPSLatitude, {New Rational(33, 1), New Rational(52, 1), New Rational(4500, 1000)})
            exif.SetValue(ExifTag.GPSLongitudeRef, "E")
            exif.SetValue(ExifTag.GPSLongitude, {New Rational(151, 1), New Rational(12, 1), New Rational(36, 1)})
            img.SetProfile(exif)
            img.Write(file, MagickFormat.Jpeg)
        End Using
        Dim old = cPublicVar.m_DegUnit
        Try
            For Each unit In {cPublicVar.EnumDegUnit.MM_D, cPublicVar.EnumDegUnit.MM_DMS}
                cPublicVar.m_DegUnit = unit
                Dim lv As New ListView()
                mDrawPicture.ExifDataShow(file, "x.jpg", lv)
                Dim rows = Function(t As String) lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = t).SubItems(1).Text
                If unit = cPublicVar.EnumDegUnit.MM_D Then
                    Assert.Equal("33.867917度", rows("緯度"))
                    Assert.Equal("151.21度", rows("経度"))
                Else
                    Assert.Equal("33度52分4.500秒", rows("緯度"))
                End If
                Assert.Equal("南緯", rows("緯度の南北"))
            Next
        Finally
            cPublicVar.m_DegUnit = old
        End Try
        ' A name outside Shift-JIS is read under a stand-in name, and the photo gets its own name back.
        Dim other As String = Folder & "café.jpg"
        IO.File.Copy(file, other)
        Dim pane As New ListView()
        mDrawPicture.ExifDataShow(other, "café.jpg", pane)
        Assert.Contains(pane.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "緯度")
        Assert.True(IO.File.Exists(other))
        Assert.False(IO.File.Exists(Folder & "photomas1.jpg"))
    End Sub

    ' A WebP's pane, read through Magick.NET, names exposure program 3 aperture priority.
    <Fact>
    Public Sub ExifPane_NamesTheExposureProgram_ForAWebP()
        Dim file As String = Folder & "e.webp"
        Using img As New MagickImage(MagickColors.Blue, 16, 16)
            Dim exif As New ExifProfile()
            exif.SetValue(ExifTag.ExposureProgram, CUShort(3))
            img.SetProfile(exif)
            img.Write(file, MagickFormat.WebP)
        End Using
        Dim lv As New ListView()
        mDrawPicture.ExifDataShow(file, "e.webp", lv)
        Assert.Equal("絞り優先AE", lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "露出プログラム").SubItems(1).Text)
        ' A WebP that can't be read gives the error row, and the list repaints again (Mono's ListView
        ' keeps BeginUpdate in its field updating and draws nothing while it is set).
        IO.File.WriteAllText(Folder & "bad.webp", "not a picture")
        mDrawPicture.ExifDataShow(Folder & "bad.webp", "bad.webp", lv)
        Assert.Equal("Exif情報が取得できません。", lv.Items(0).SubItems(1).Text)
        Assert.False(CBool(GetType(ListView).GetField("updating", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(lv)))
    End Sub

    ' Degrees to degree-minute-second text and back to decimal, with the hemisphere from the sign.
    <Fact>
    Public Sub CoordinateTexts_FollowTheUnit_AndTheSignGivesTheHemisphere()
        Dim old = cPublicVar.m_DegUnit
        Try
            cPublicVar.m_DegUnit = cPublicVar.EnumDegUnit.MM_DMS
            Assert.Equal("35°30'00.00''S ", cGPS.GetIDOFormat(-35.5))
            Assert.Equal("35°30'00.00''N ", cGPS.GetIDOFormat(35.5))
            Assert.Equal("139°15'00.00''E ", cGPS.GetKEIDOFormat(139.25))
            Assert.Equal("139°15'00.00''W ", cGPS.GetKEIDOFormat(-139.25))
            ' 35.3 is exactly 35°18'; the seconds never show as 60.
            Assert.Equal("35°18'00.00''N ", cGPS.GetIDOFormat(35.3))
            Assert.Equal("36°54'00.00''E ", cGPS.GetKEIDOFormat(36.9))
            cPublicVar.m_DegUnit = cPublicVar.EnumDegUnit.MM_D
            Assert.Equal("35.5°S ", cGPS.GetIDOFormat(-35.5))
            Assert.Equal("139.25°E ", cGPS.GetKEIDOFormat(139.25))
        Finally
            cPublicVar.m_DegUnit = old
        End Try
    End Sub

    ' The "lat, lon" paste splits each part with SeperateDataToDMS: decimal degrees, 度分秒 and °'''
    ' text, the hemisphere from a minus sign or from the letters S and W.
    <Theory>
    <InlineData("35.6812", True, 35, 40, 52.32)>
    <InlineData("-33.8679", False, 33, 52, 4.44)>
    <InlineData("35.3", True, 35, 18, 0)>
    <InlineData("35度40分52.5秒", True, 35, 40, 52.5)>
    <InlineData("33度52分4.44秒S", False, 33, 52, 4.44)>
    <InlineData("139°46'01.5''W", False, 139, 46, 1.5)>
    <InlineData("139°46'E", True, 139, 46, 0)>
    Public Sub PastedCoordinate_IsSplitIntoDegreesMinutesSeconds(text As String, north As Boolean, deg As Integer, min As Integer, sec As Double)
        Dim args As Object() = {text, Nothing, 0, 0, 0.0}
        Using f As New frmGPSAddEx()
            GetType(frmGPSAddEx).GetMethod("SeperateDataToDMS", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
        End Using
        Assert.Equal({CObj(north), deg, min}, {args(1), args(2), args(3)})
        Assert.Equal(sec, CDbl(args(4)), 3)
    End Sub


    ' ---- The viewer (ImageView) opened as a double-click in the main window opens it ----

    Private ReadOnly Folder As String = NewTempFolder("viewer")
    Private ReadOnly Seen As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}
    Private Answer As String = "btnNoSave"
    Private Editing As Action(Of frmGPSAddEx)

    Public Overrides Sub Dispose()
        If IsFormShown("ImageView") Then
            Field("emFlagViewChanged", False)
            Viewer.Close()
        End If
        Closer.Dispose()
        MyBase.Dispose()
    End Sub

    Private ReadOnly Property Viewer As ImageView
        Get
            Return Global.Sky_eye.My.MyProject.Forms.ImageView
        End Get
    End Property

    Private Function Field(ByVal name As String, Optional ByVal value As Object = Nothing) As Object
        Dim f = GetType(ImageView).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If value IsNot Nothing Then f.SetValue(Viewer, value)
        Return f.GetValue(Viewer)
    End Function

    Private Sub Handler(ByVal target As Object, ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, {target, If(e, EventArgs.Empty)})
    End Sub

    ' Message boxes are answered Yes / OK, the save prompt with Answer, the GPS editor (once it has
    ' filled its boxes) with Editing from the message loop, other dialogs closed; their texts are kept.
    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse TypeOf f Is ImageView OrElse f Is Global.Sky_eye.My.MyProject.Forms.frmMain Then Continue For
            Dim editor = TryCast(f, frmGPSAddEx)
            If editor IsNot Nothing AndAlso Editing IsNot Nothing Then
                If editor.ComboIDORef.Items.Count = 0 Then Continue For
                Dim edit = Editing
                Editing = Nothing
                editor.BeginInvoke(New MethodInvoker(Sub() edit(editor)))
                Continue For
            End If
            Seen.Add(f.GetType.Name & ":" & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
            If TypeOf f Is frmImageViewSaveComfirm Then
                Seen.Add(DirectCast(f, frmImageViewSaveComfirm).lblFileName.Text)
                DirectCast(f.Controls.Find(Answer, True)(0), Button).PerformClick()
            ElseIf f.GetType.Name.Contains("MessageBox") Then
                f.DialogResult = If(f.AcceptButton IsNot Nothing AndAlso f.AcceptButton.DialogResult = DialogResult.OK, DialogResult.OK, DialogResult.Yes)
            Else
                f.Close()
            End If
        Next
    End Sub

    ' Photos with a white top-left quarter and Exif (maker TestCam), listed in the main window; the viewer shows the first.
    Private Sub OpenViewer(ByVal width As Integer, ByVal height As Integer, ByVal ParamArray names() As String)
        For Each name In names
            Using bmp As New Bitmap(width, height), g = Graphics.FromImage(bmp), ms As New MemoryStream()
                g.Clear(Color.Blue)
                g.FillRectangle(Brushes.White, 0, 0, width \ 4, height \ 4)
                bmp.Save(ms, Imaging.ImageFormat.Bmp)
                ms.Position = 0
                Using img As New MagickImage(ms)
                    Dim exif As New ExifProfile()
                    exif.SetValue(ExifTag.Make, "TestCam")
                    img.SetProfile(exif)
                    img.Write(Folder & name, MagickFormat.Jpeg)
                End Using
            End Using
        Next
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar
        mDrawPicture.mstrPath = Folder
        mDrawPicture.strMyFile = {String.Empty}.Concat(names).ToArray()
        mDrawPicture.PicNumStorage = {0, 0}
        mDrawPicture.SelectedTotalNum = 1
        Global.Sky_eye.My.MyProject.Forms.frmMain.intFileKen = names.Length
        Global.Sky_eye.My.MyProject.Forms.frmMain.m_Csh = New CShItem With {.Path = Folder}
        cPublicVar.m_ImageViewFrom = cPublicVar.EnumImageViewFrom.MM_FromfrmMain
        Global.Sky_eye.My.MyProject.Forms.frmMain.SetImageView1WindowPos()
        ' The main window's thumbnail grid as it is laid out: 120 px cells, 5 to a row.
        GetType(frmMain).GetField("totalBT", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Global.Sky_eye.My.MyProject.Forms.frmMain, CShort(120))
        GetType(frmMain).GetField("m_colConst", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Global.Sky_eye.My.MyProject.Forms.frmMain, 5)
        ' Shown from the message loop, as the main window's double-click does.
        Dim opener As New Windows.Forms.Timer With {.Interval = 1}
        AddHandler opener.Tick, Sub()
                                    opener.Stop()
                                    Viewer.Show()
                                End Sub
        opener.Start()
        While Not Viewer.Visible : Application.DoEvents() : End While
        Application.DoEvents()
        Closer.Start()
    End Sub

    Private Function Shown() As Bitmap
        Return Viewer.GetBitmapImage(CInt(Field("hBitmap")))
    End Function

    ' Opening: the first photo is fitted and placed in the view at once (under Mono, Shown came before the layout and left it undrawn).
    <Fact>
    Public Sub Viewer_FitsTheFirstPhotoWhenOpened()
        OpenViewer(640, 480, "a.jpg")
        Assert.True(CInt(Field("PicWidth")) > 0)
        Assert.Equal(Field("PictW"), Field("PicWidth"))
        Assert.Equal((CInt(Field("MaxPictW")) - CInt(Field("PictW"))) \ 2, CInt(Field("PicLeft")))
    End Sub

    ' V1: last, back by the menu, first, and the End key.
    <Fact>
    Public Sub Viewer_NavigatesByButtonsMenuAndKeys()
        OpenViewer(64, 48, "a.jpg", "b.jpg", "c.jpg")
        ' c.jpg padded to 1,500,000 bytes is 1465 KB, shown as 1.43MB.
        Using fs As New FileStream(Folder & "c.jpg", FileMode.Open)
            fs.SetLength(1500000)
        End Using
        Viewer.cmdLast.PerformClick()
        Assert.EndsWith("[c.jpg]", Viewer.Text)
        Assert.Equal("画像容量： 1.43MB", Viewer.StatusStrip1.Items(0).Text)
        Viewer.mnuBackward.PerformClick()
        Assert.EndsWith("[b.jpg]", Viewer.Text)
        Viewer.cmdFirst.PerformClick()
        Assert.EndsWith("[a.jpg]", Viewer.Text)
        GetType(ImageView).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Viewer, {Keys.End})
        Assert.EndsWith("[c.jpg]", Viewer.Text)
    End Sub

    ' V2: zoom in shows the scroll bars, dragging pans, zoom out and fit come back down.
    <Fact>
    Public Sub Viewer_ZoomsAndPansByDragging()
        OpenViewer(1600, 1200, "a.jpg")
        Dim zoom = Function() CDbl(Viewer.StatusStrip1.Items(3).Text.Split(" "c).Last())
        Dim fitted = zoom()
        For i = 1 To 4 : Viewer.btn拡大.PerformClick() : Next
        Assert.True(zoom() > fitted)
        Assert.True(Viewer.HScroll1.Visible)
        Dim before = CSng(Field("HScrollValue"))
        Handler(Viewer, "Pict_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 300, 300, 0))
        Handler(Viewer, "Pict_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 250, 300, 0))
        Handler(Viewer, "Pict_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 250, 300, 0))
        Assert.Equal(before + 50, CSng(Field("HScrollValue")))
        Dim zoomed = zoom()
        Viewer.btn縮小.PerformClick()
        Assert.True(zoom() < zoomed)
        Viewer.btn全体表示.PerformClick()
        Assert.Equal(fitted, zoom())
    End Sub


    ' V3: the Exif panel shows and hides, and its copy puts the rows on the clipboard as tab-separated text.
    <Fact>
    Public Sub Viewer_ExifPanelTogglesAndCopies()
        OpenViewer(64, 48, "a.jpg")
        Dim shown = Viewer.panelExif.Visible
        Viewer.cmdExifShowToggle.PerformClick()
        Assert.NotEqual(shown, Viewer.panelExif.Visible)
        If Not Viewer.panelExif.Visible Then Viewer.cmdExifShowToggle.PerformClick()
        Viewer.cmdExifCopy.PerformClick()
        Assert.Contains("メーカー名" & vbTab & "TestCam", Clipboard.GetText())
    End Sub

    ' V4: the copied image stays readable for the program that pastes it; delete asks, removes the
    ' file and shows the photo that follows.
    <Fact>
    Public Sub Viewer_CopiesTheImage_DeletesThePhotoAndShowsTheNext()
        OpenViewer(64, 48, "a.jpg", "b.jpg")
        Viewer.btnCopy.PerformClick()
        Assert.True(HeldClipboardImage().Width > 0)
        Viewer.mnuPicDelete.PerformClick()
        Assert.False(File.Exists(Folder & "a.jpg"))
        Assert.EndsWith("[b.jpg]", Viewer.Text)
    End Sub

    ' V5: right 90 swaps width and height, 180 and the flips keep them; the white corner goes where each turn sends it.
    <Fact>
    Public Sub Viewer_RotatesAndFlips()
        OpenViewer(64, 48, "a.jpg")
        Dim corner = Function(x As Integer, y As Integer)
                         Using b = Shown()
                             Return b.GetPixel(If(x = 0, 2, b.Width - 3), If(y = 0, 2, b.Height - 3)).R > 200
                         End Using
                     End Function
        Viewer.mnuRight90Rotate.PerformClick()
        Assert.Equal({48, 64}, {CInt(Field("bW")), CInt(Field("bH"))})
        Assert.True(corner(1, 0))
        Viewer.mnu180Rotate.PerformClick()
        Assert.True(corner(0, 1))
        Viewer.mnuLRInvert.PerformClick()
        Assert.True(corner(1, 1))
        Viewer.mnuUDInvert.PerformClick()
        Assert.True(corner(1, 0))
        Viewer.mnuLeft90Rotate.PerformClick()
        Assert.Equal({64, 48}, {CInt(Field("bW")), CInt(Field("bH"))})
        Assert.True(corner(0, 0))
    End Sub

    ' V6: closing with an unsaved rotation asks (frmImageViewSaveComfirm, with the photo's name); 上書き writes it back with its Exif.
    <Fact>
    Public Sub Viewer_AsksOnClosingAfterARotation_AndOverwrites()
        OpenViewer(64, 48, "a.jpg")
        Viewer.mnuRight90Rotate.PerformClick()
        Answer = "btnSave"
        Viewer.Close()
        Assert.Contains("ファイル名： a.jpg", Seen)
        Using img As New MagickImage(Folder & "a.jpg")
            Assert.Equal({48, 64}, {CInt(img.Width), CInt(img.Height)})
            Assert.Equal("TestCam", img.GetExifProfile().GetValue(ExifTag.Make).Value)
        End Using
    End Sub

    ' V6: frmJPEGOption offers Exif for a photo that has it; its quality, subsampling (4:2:0), Exif and progressive choices reach the saved JPEG.
    <Fact>
    Public Sub Viewer_SavesAJpegWithTheChosenOptions()
        OpenViewer(64, 48, "a.jpg")
        Dim opt = Global.Sky_eye.My.MyProject.Forms.frmJPEGOption
        Dim offered As Boolean
        AddHandler opt.Shown, Sub()
                                  offered = opt.CheckExif.Enabled
                                  opt.SaveQualityUpDown.Value = 70
                                  opt.ComboSubSampling.SelectedIndex = cPublicVar.EnumSubSampling.MM_420
                                  opt.CheckExifThumbnail.Checked = False
                                  opt.CheckJPEGProgressive.Checked = True
                                  opt.btnOK.PerformClick()
                              End Sub
        opt.ShowDialog()
        Assert.True(offered)
        Assert.True(Viewer.ViewSaveOverWriteEx(CInt(Field("hBitmap")), Folder & "a.jpg", Folder & "s.jpg", Viewer.emSaveQuality, Viewer.emSubSampling, Viewer.emFlagSaveExif, Viewer.emFlagSaveExifThumbNail, False, Viewer.emJPEGProgressive))
        Using img As New MagickImage(Folder & "s.jpg")
            Assert.Equal(70, CInt(img.Quality))
            Assert.Equal(Interlace.Jpeg, img.Interlace)
            Assert.StartsWith("2x2,", img.GetAttribute("jpeg:sampling-factor"))
            Assert.Equal("TestCam", img.GetExifProfile().GetValue(ExifTag.Make).Value)
        End Using
    End Sub

    ' The saved format follows the target's extension.
    <Theory>
    <InlineData(".jpg", MagickFormat.Jpeg)>
    <InlineData(".tif", MagickFormat.Tiff)>
    <InlineData(".bmp", MagickFormat.Bmp3)>
    <InlineData(".png", MagickFormat.Png)>
    <InlineData(".gif", MagickFormat.Gif)>
    <InlineData(".webp", MagickFormat.WebP)>
    Public Sub Save_FormatFollowsTheExtension(ext As String, format As MagickFormat)
        OpenViewer(64, 48, "a.jpg")
        Assert.True(Viewer.ViewSaveOverWriteEx(CInt(Field("hBitmap")), Folder & "a.jpg", Folder & "s" & ext, 90, cPublicVar.EnumSubSampling.MM_422, True, False, False, 0))
        Assert.Equal(format, New MagickImageInfo(Folder & "s" & ext).Format)
    End Sub

    ' V7, E1, E2: the GPS button opens frmGPSAddEx for the shown photo; its OK writes the position
    ' typed into the photo's Exif, which the viewer's Exif list shows, and its delete takes the GPS
    ' data out again. The print button opens the preview.
    <Fact>
    Public Sub Viewer_GpsEditorWritesAndDeletes_PrintOpensThePreview()
        OpenViewer(64, 48, "a.jpg")
        Editing = Sub(f)
                      f.ComboIDORef.SelectedIndex = 1
                      f.ComboKEIDORef.SelectedIndex = 0
                      f.ComboImageDirectionRef.SelectedIndex = 0
                      f.txtIDODeg.Text = "33" : f.txtIDOMin.Text = "52" : f.txtIDOSec.Text = "4.5"
                      f.txtKEIDODeg.Text = "151" : f.txtKEIDOMin.Text = "12" : f.txtKEIDOSec.Text = "36"
                      f.txtImageDirection.Text = "43" : f.txtAltitude.Text = "86"
                      f.btnOK.PerformClick()
                  End Sub
        Handler(Viewer, "btnAddGPSData_Click")
        Dim row = Function(t As String) Viewer.ListView1.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = t)?.SubItems(1).Text
        Assert.True(cGPS.HasIDOKEIDOInfo(Folder & "a.jpg"))
        Assert.Equal("南緯", row("緯度の南北"))
        Assert.Equal("33度52分4.500秒", row("緯度"))
        Assert.Equal("86(海抜基準)", row("高度"))
        Assert.Equal("TestCam", row("メーカー名"))
        Editing = Sub(f) f.btnDeleteGPSData.PerformClick()
        Handler(Viewer, "btnAddGPSData_Click")
        Assert.False(cGPS.HasIDOKEIDOInfo(Folder & "a.jpg"))
        Assert.Null(row("緯度"))
        Assert.Equal("TestCam", row("メーカー名"))
        Closer.Stop()
        mPrintPreview.PrintPreviewForm = New frmPreview
        Handler(Viewer, "btnPreview_Click")
        Assert.True(mPrintPreview.PrintPreviewForm.Visible)
        mPrintPreview.PrintPreviewForm.Close()
    End Sub

    ' E3: "lat, lon" text that is neither decimal nor degrees-minutes-seconds is refused and leaves the boxes as they were.
    <Fact>
    Public Sub PastedCoordinate_RefusesOtherText()
        Clipboard.SetText("東京駅, 丸の内")
        Closer.Start()
        Using f As New frmGPSAddEx()
            f.txtIDODeg.Text = "35"
            Handler(f, "btnIDOKEIDOPaste_Click")
            Assert.Equal("35", f.txtIDODeg.Text)
        End Using
        Assert.Single(Seen, Function(t) t.StartsWith("MessageBoxForm"))
    End Sub

End Class
