Imports System.Reflection
Imports ImageMagick

' The Exif pane's degree unit, the degree texts and the GPS editor's coordinate parse (issue 11).
Public Class ExifViewerTests
    Inherits ProgramTest

    ' mnuD / mnuDMS set m_DegUnit and show the pane again through ExifDataShow.
    <Fact>
    Public Sub ExifPane_ShowsLatitudeInDegrees_WhenTheUnitIsDegrees()
        Dim file As String = Path.Combine(Path.GetTempPath(), "exifunit" & Guid.NewGuid().ToString("N") & ".jpg")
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
            IO.File.Delete(file)
        End Try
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

End Class
