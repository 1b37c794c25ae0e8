Imports ImageMagick

' Photos drawn and their Exif shown through the program's own callers of the imaging stand-ins
' (stubs/View2.vb, View3.vb, albumtif.vb): DrawPic, which makes the thumbnails and the viewer's
' image, and ExifDataShow, which fills the Exif panes.
Public Class ImagingTests
    Inherits ProgramTest

    Private ReadOnly Folder As String = NewTempFolder("imgtest")

    ' A 64 x 48 photo, red on the left half, with camera fields, an orientation and, when asked, GPS.
    Private Function MakeJpeg(ByVal name As String, ByVal orientation As Integer, ByVal withGps As Boolean) As String
        Dim file As String = Folder & name
        ' Columns 0 to 31 are painted red, which is exactly the left half of the 64-pixel width,
        ' so later pixel checks can tell which side ended up where.
        Using img As New MagickImage(MagickColors.Blue, 64, 48)
            img.Draw(New Drawing.Drawables().FillColor(MagickColors.Red).Rectangle(0, 0, 31, 47))
            Dim exif As New ExifProfile()
            exif.SetValue(ExifTag.Make, "TestMaker")
            exif.SetValue(ExifTag.Model, "Cam-1")
            exif.SetValue(ExifTag.DateTimeOriginal, "2021:05:06 07:08:09")
            exif.SetValue(ExifTag.Orientation, CUShort(orientation))
            If withGps Then
                exif.SetValue(ExifTag.GPSLatitudeRef, "N")
                ' The seconds are 1234/100 = 12.34, which the Exif pane shows as 35度30分12.340秒.
                exif.SetValue(ExifTag.GPSLatitude, {New Rational(35, 1), New Rational(30, 1), New Rational(1234, 100)})
                exif.SetValue(ExifTag.GPSLongitudeRef, "E")
                exif.SetValue(ExifTag.GPSLongitude, {New Rational(139, 1), New Rational(45, 1), New Rational(0, 1)})
            End If
            img.SetProfile(exif)
            ' The image's own orientation is set to the same value written in the Exif tag.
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
            ' Each row is keyed by its label and valued by its second column; a repeated label
            ' keeps only its last value.
            d(item.Text) = item.SubItems(1).Text
        Next
        Return d
    End Function

    <Fact>
    Public Sub DrawPic_GivesPhotoSize_ForJpegAndTiff_AndTheOrientationTurnsIt()
        Dim h As Integer, bW As Integer, bH As Integer, bits As Integer
        ' Each DrawPic call here is expected to return 0, with the photo's width, height and bit
        ' depth (24 for this JPEG) coming back through the ByRef arguments.
        Assert.Equal(0, mDrawPicture.DrawPic(MakeJpeg("a.jpg", 1, False), h, 0, 0, False, bW, bH, bits))
        Assert.Equal({64, 48, 24}, {bW, bH, bits})
        ' The handle DrawPic filled in is turned back into its Bitmap, so its size and pixels can
        ' be checked.
        Dim bmp As Bitmap = DirectCast(GdiHandles.GetHandleObject(h), Bitmap)
        Assert.Equal(New Size(64, 48), bmp.Size)
        ' Pixel (5,24) lies in the red half and (60,24) in the blue half, so the photo is neither
        ' mirrored nor turned.
        Assert.True(bmp.GetPixel(5, 24).R > 200 AndAlso bmp.GetPixel(60, 24).B > 200)

        Using img As New MagickImage(MagickColors.Green, 30, 20)
            img.Write(Folder & "t.tif", MagickFormat.Tiff)
        End Using
        ' This TIFF has no Exif profile, so the size must come from the image itself.
        Assert.Equal(0, mDrawPicture.DrawPic(Folder & "t.tif", h, 0, 0, False, bW, bH, bits))
        Assert.Equal({30, 20}, {bW, bH})

        ' Orientation 6: DrawPic turns the photo a quarter right and gives the turned size.
        Assert.Equal(0, mDrawPicture.DrawPic(MakeJpeg("r.jpg", 6, False), h, 0, 0, False, bW, bH, bits))
        Assert.Equal({48, 64}, {bW, bH})
        bmp = DirectCast(GdiHandles.GetHandleObject(h), Bitmap)
        Assert.Equal(New Size(48, 64), bmp.Size)
        ' After a quarter turn right, the old left columns become the top rows: (24,5) must be red
        ' and (24,60) blue.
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
                ' The greys x*6 for x = 0 to 39 give 40 shades from 0 to 234, which together with
                ' red and blue need an 8-bit palette.
                pixels.SetPixel(x, 29, {CByte(x * 6), CByte(x * 6), CByte(x * 6)})
            Next
            img.ColorType = ColorType.Palette
            img.Write(Folder & "p.bmp", MagickFormat.Bmp3)
        End Using
        Dim bW As Integer, bH As Integer, bits As Integer
        Dim bmp As Bitmap = GdiHandles.BitmapFromHBitmap(mDrawPicture.GethBitmapFromVBNET(Folder & "p.bmp", bW, bH, bits))
        Assert.Equal({40, 30, 8}, {bW, bH, bits})
        ' Red covers rows 0 to 9, so a decoder that flipped the rows would read blue at row 3 and
        ' fail here.
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), bmp.GetPixel(20, 3).ToArgb())
        Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), bmp.GetPixel(20, 25).ToArgb())
    End Sub

    <Fact>
    Public Sub ExifPane_ShowsCameraAndGpsFields_OrTheNoExifRow()
        Dim d = Rows(MakeJpeg("g.jpg", 1, True))
        Assert.Equal("TestMaker", d("メーカー名"))
        Assert.Equal("Cam-1", d("機種の名称"))
        ' The colons in the Exif date are shown as slashes.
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
        ' A JPEG written without any Exif profile gives a row whose value says no Exif was found.
        Assert.Contains(lv.Items.Cast(Of ListViewItem)(), Function(i) i.SubItems(1).Text = "Exif情報が見つかりません")
    End Sub

End Class
