Imports ImageMagick

' The imaging stand-ins (stubs/View2.vb, View3.vb, albumtif.vb) through the program's own callers.
Public Class ImagingTests
    Inherits ProgramTest
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "imgtest" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    ' A 64 x 48 photo, red on the left half, with camera fields, an orientation and, when asked, GPS.
    Private Function MakeJpeg(ByVal name As String, ByVal orientation As Integer, ByVal withGps As Boolean) As String
        Dim file As String = Folder & name
        Using img As New MagickImage(MagickColors.Blue, 64, 48)
            img.Draw(New Drawing.Drawables().FillColor(MagickColors.Red).Rectangle(0, 0, 31, 47))
            Dim exif As New ExifProfile()
            exif.SetValue(ExifTag.Make, "TestMaker")
            exif.SetValue(ExifTag.Model, "Cam-1")
            exif.SetValue(ExifTag.DateTimeOriginal, "2021:05:06 07:08:09")
            exif.SetValue(ExifTag.Orientation, CUShort(orientation))
            If withGps Then
                exif.SetValue(ExifTag.GPSLatitudeRef, "N")
                exif.SetValue(ExifTag.GPSLatitude, {New Rational(35, 1), New Rational(30, 1), New Rational(1234, 100)})
                exif.SetValue(ExifTag.GPSLongitudeRef, "E")
                exif.SetValue(ExifTag.GPSLongitude, {New Rational(139, 1), New Rational(45, 1), New Rational(0, 1)})
            End If
            img.SetProfile(exif)
            img.Orientation = CType(orientation, OrientationType)
            img.Write(file, MagickFormat.Jpeg)
        End Using
        Return file
    End Function

    Private Function Rows(ByVal file As String) As Dictionary(Of String, String)
        Dim lv As New ListView()
        mDrawPicture.ExifDataShow(file, Path.GetFileName(file), lv)
        Dim d As New Dictionary(Of String, String)
        For Each item As ListViewItem In lv.Items
            d(item.Text) = item.SubItems(1).Text
        Next
        Return d
    End Function

    <Fact>
    Public Sub DrawPic_GivesPhotoSize_ForJpegAndTiff_AndTheOrientationTurnsIt()
        Dim h As Integer, bW As Integer, bH As Integer, bits As Integer
        Assert.Equal(0, mDrawPicture.DrawPic(MakeJpeg("a.jpg", 1, False), h, 0, 0, False, bW, bH, bits))
        Assert.Equal({64, 48, 24}, {bW, bH, bits})
        Dim bmp As Bitmap = DirectCast(GdiHandles.GetHandleObject(h), Bitmap)
        Assert.Equal(New Size(64, 48), bmp.Size)
        Assert.True(bmp.GetPixel(5, 24).R > 200 AndAlso bmp.GetPixel(60, 24).B > 200)

        Using img As New MagickImage(MagickColors.Green, 30, 20)
            img.Write(Folder & "t.tif", MagickFormat.Tiff)
        End Using
        Assert.Equal(0, mDrawPicture.DrawPic(Folder & "t.tif", h, 0, 0, False, bW, bH, bits))
        Assert.Equal({30, 20}, {bW, bH})

        ' Orientation 6 (DrawPic's CheckJPEGOrientation turns it by Rotate90; its DeleteObject is a
        ' Windows stand-in, so the two steps are taken here).
        Dim orient As Integer
        Assert.Equal(0, mDrawPicture.JPGPictureDraw(MakeJpeg("r.jpg", 6, False), h, 0, 0, 0, bW, bH, bits, orient))
        Assert.Equal(6, orient)
        Dim turned As Integer = mDrawPicture.Rotate90(h, bW, bH)
        bmp = DirectCast(GdiHandles.GetHandleObject(turned), Bitmap)
        Assert.Equal(New Size(48, 64), bmp.Size)
        Assert.True(bmp.GetPixel(24, 5).R > 200 AndAlso bmp.GetPixel(24, 60).B > 200)
    End Sub

    ' The GDI+ decoder DrawPic falls back on: an 8-bit image keeps its rows upright and every palette colour.
    <Fact>
    Public Sub FallbackDecoder_KeepsAnEightBitImageUprightWithItsPalette()
        Using img As New MagickImage(MagickColors.Blue, 40, 30)
            img.Draw(New Drawing.Drawables().FillColor(MagickColors.Red).Rectangle(0, 0, 39, 9))
            ' A grey scale in the last row takes the palette past 16 colours.
            Dim pixels = img.GetPixels()
            For x = 0 To 39
                pixels.SetPixel(x, 29, {CByte(x * 6), CByte(x * 6), CByte(x * 6)})
            Next
            img.ColorType = ColorType.Palette
            img.Write(Folder & "p.bmp", MagickFormat.Bmp3)
        End Using
        Dim bW As Integer, bH As Integer, bits As Integer
        Dim bmp As Bitmap = GdiHandles.BitmapFromHBitmap(mDrawPicture.GethBitmapFromVBNET(Folder & "p.bmp", bW, bH, bits))
        Assert.Equal({40, 30, 8}, {bW, bH, bits})
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), bmp.GetPixel(20, 3).ToArgb())
        Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), bmp.GetPixel(20, 25).ToArgb())
    End Sub

    <Fact>
    Public Sub ExifPane_ShowsCameraAndGpsFields_OrTheNoExifRow()
        Dim d = Rows(MakeJpeg("g.jpg", 1, True))
        Assert.Equal("TestMaker", d("メーカー名"))
        Assert.Equal("Cam-1", d("機種の名称"))
        Assert.Equal("2021/05/06 07:08:09", d("原画像の生成日時"))
        Assert.True(d.ContainsKey("(GPS情報)"))
        Assert.Equal("北緯", d("緯度の南北"))
        Assert.Equal("35度30分12.340秒", d("緯度"))
        Assert.Equal("64 × 48", d("画像サイズ"))

        Using img As New MagickImage(MagickColors.Blue, 8, 8)
            img.Write(Folder & "plain.jpg", MagickFormat.Jpeg)
        End Using
        Dim lv As New ListView()
        mDrawPicture.ExifDataShow(Folder & "plain.jpg", "plain.jpg", lv)
        Assert.Contains(lv.Items.Cast(Of ListViewItem)(), Function(i) i.SubItems(1).Text = "Exif情報が見つかりません")
    End Sub

    <Fact>
    Public Sub GpsAdd_IsReadBackByCGps_AndDeleteRemovesIt()
        Dim src As String = MakeJpeg("n.jpg", 1, False)
        Assert.False(cGPS.HasIDOKEIDOInfo(src))
        Dim g As New cGPS.GPSDATA With {.version1 = 2, .version2 = 2, .piLatRef = &H53, .piLonRef = &H45,
            .LatDegnum = 33, .LatDegdenom = 1, .LatMinnum = 52, .LatMindenom = 1, .LatSecnum = 4500, .LatSecdenom = 1000,
            .LonDegnum = 151, .LonDegdenom = 1, .LonMinnum = 12, .LonMindenom = 1, .LonSecnum = 36000, .LonSecdenom = 1000,
            .piImageDirectionRef = &H54, .ImageDirectionnum = 4300, .ImageDirectiondenom = 100, .Altitudenum = 86, .Altitudedenom = 1}
        Dim withGps As String = Folder & "n2.jpg"
        Assert.Equal(1, mDrawPicture.AddExifGPS(src, withGps, g))
        Assert.True(cGPS.HasIDOKEIDOInfo(withGps))

        ' cGPS.GetGPSIDOKEIDOInfo opens frmProgressBar, which cannot open yet; its text is checked here.
        Dim text As String = String.Empty
        Assert.True(mDrawPicture.GetGPSIDOKEIDO(withGps, text) > 0)
        Assert.Contains("緯度の南北 : 南緯" & vbCrLf & "緯度 : 33度52分4.500秒" & vbCrLf, text)
        Assert.Contains("経度の東西 : 東経" & vbCrLf & "経度 : 151度12分36.000秒" & vbCrLf, text)
        Assert.True(text.EndsWith("撮影方向 : 4300/100度" & vbCrLf), text)
        Assert.Equal("TestMaker", Rows(withGps)("メーカー名"))
        Assert.Equal("86(海抜基準)", Rows(withGps)("高度"))

        Dim without As String = Folder & "n3.jpg"
        Assert.Equal(1, mDrawPicture.RemoveExif(withGps, without, cGPS.IFD_TYPE.IFD_GPS))
        Assert.False(cGPS.HasIDOKEIDOInfo(without))
        Assert.Equal("TestMaker", Rows(without)("メーカー名"))
    End Sub

    <Fact>
    Public Sub SavedJpeg_KeepsExif_AndATurnedPhotoComesBackTurned()
        Dim src As String = MakeJpeg("s.jpg", 6, True)
        Dim h As Integer, bW As Integer, bH As Integer, bits As Integer, orient As Integer
        mDrawPicture.JPGPictureDraw(src, h, 0, 0, 0, bW, bH, bits, orient)
        Dim turned As Integer = mDrawPicture.Rotate90(h, bW, bH)
        Dim saved As String = Folder & "saved.jpg"
        Assert.Equal(1, mDrawPicture.SaveBmpAsJpeg(saved, turned, src, 72, 72, 90, False, True, True, cPublicVar.EnumSubSampling.MM_444, 0))
        Assert.True(mDrawPicture.IsExifThumbnailExist(saved))
        Dim d = Rows(saved)
        Assert.Equal("TestMaker", d("メーカー名"))
        Assert.Equal("35度30分12.340秒", d("緯度"))
        mDrawPicture.JPGPictureDraw(saved, h, 0, 0, 0, bW, bH, bits, orient)
        Assert.Equal({48, 64, 1}, {bW, bH, orient})
        Dim bmp As Bitmap = DirectCast(GdiHandles.GetHandleObject(h), Bitmap)
        Assert.True(bmp.GetPixel(24, 5).R > 200 AndAlso bmp.GetPixel(24, 60).B > 200)

        Assert.True(mDrawPicture.RemoveExifThumbnail(saved, Folder & "nothumb.jpg"))
        Assert.False(mDrawPicture.IsExifThumbnailExist(Folder & "nothumb.jpg"))
    End Sub

    <Fact>
    Public Sub Catalog_ServesASecondVisit_ListsAndDeletes()
        MakeJpeg("c1.jpg", 1, False)
        MakeJpeg("c2.jpg", 1, False)
        Dim catalog As String = Folder & "0000001.phm"
        Dim handle As Integer
        Assert.Equal(1, mDrawPicture.WriteOpenCatalogFile(catalog, Folder, 2, 40, 30, handle))
        For Each name In {"c1.jpg", "c2.jpg"}
            Dim thumb As Integer = GdiHandles.AddHandle(New Bitmap(40, 30))
            Assert.Equal(1, mDrawPicture.SaveCatalogThumbnail(name, 0, thumb, 40, 30, 24, 64, 48, handle))
        Next
        mDrawPicture.WriteCloseCatalogFile(handle)

        ' Second visit: the thumbnails come from the catalog; a photo changed since is made anew (-1).
        Assert.Equal(1, mDrawPicture.ReadOpenCatalogFile(catalog, Folder))
        Dim h As Integer, w As Integer, ht As Integer, bits As Integer
        Assert.Equal(1, mDrawPicture.GetCatalogThumbNail("c1.jpg", h, w, ht, bits))
        Assert.Equal(New Size(40, 30), DirectCast(GdiHandles.GetHandleObject(h), Bitmap).Size)
        Assert.Equal({64, 48, 24}, {w, ht, bits})
        File.SetLastWriteTime(Folder & "c2.jpg", Date.Now.AddDays(1))
        Assert.Equal(-1, mDrawPicture.GetCatalogThumbNail("c2.jpg", h, w, ht, bits))
        Assert.Equal(-1, mDrawPicture.GetCatalogThumbNail("c3.jpg", h, w, ht, bits))
        mDrawPicture.CatalogFileUnMap()

        ' The cache manager: details, a listing through the callback, delete, and dropping photos gone.
        Dim n As Integer
        Assert.Equal(1, mDrawPicture.GetCatalogThumbInfo(catalog, n, w, ht))
        Assert.Equal({2, 40, 30}, {n, w, ht})
        Dim names As New List(Of String)
        mDrawPicture.GetCatalogInfo(catalog, Function(pName, bw, bh, bc, pDate, size)
                                                 names.Add(Runtime.InteropServices.Marshal.PtrToStringAnsi(New IntPtr(pName)))
                                                 Return 1
                                             End Function)
        Assert.Equal({"c1.jpg", "c2.jpg"}, names)
        Assert.Equal(1, mDrawPicture.DeleteCatalogThumbNail("c1.jpg", catalog))
        File.Delete(Folder & "c2.jpg")
        Assert.Equal(1, mDrawPicture.CatalogFileReWrite(catalog, Folder))
        mDrawPicture.GetCatalogThumbInfo(catalog, n, w, ht)
        Assert.Equal(0, n)
    End Sub

End Class
