Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml.Linq

Public Class TemplateTests
    Inherits ProgramTest

    ' Google Earth: frmMain's KML writer joins PreText, Icon, PreFolder, PlaceMark and EndFolder,
    ' editing fixed lines of each; doc.kml must parse with one placemark per photo at its position.
    <Fact>
    Public Sub MakeKMLFile_TwoPhotos_GivesTwoPlacemarksAtTheirCoordinates()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "kmltest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim earth As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sky-eye", "Google_Earth")
        Directory.CreateDirectory(Path.Combine(earth, "images"))
        For i As Integer = 0 To 1
            Using b As New Bitmap(80, 60)
                b.Save(Path.Combine(earth, "images", "image" & i & "_thumb.jpg"), Imaging.ImageFormat.Jpeg)
            End Using
        Next
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar.ToString()
        mDrawPicture.mstrPath = folder & Path.DirectorySeparatorChar
        mDrawPicture.strMyFile = {"", "a&b.jpg", "c.jpg"}
        mDrawPicture.PicNumStorage = {0, 0, 1}
        mDrawPicture.GPSIdo = {0, 35.5, -33.25}
        mDrawPicture.GPSKeido = {0, 139.75, 151.125}
        mDrawPicture.GPSDirection = {0, 90, -1}
        cPublicVar.m_PictureDateArray = {"", "2024/01/02 10:00:00", "2024/01/03 11:00:00"}
        cPublicVar.m_ThumbLargeSizeEx = New Size(200, 200)

        Dim form As Object = FormatterServices.GetUninitializedObject(GetType(frmMain))
        For Each ext As String In {"emrollExt", "emthumbExt"}
            GetType(frmMain).GetField(ext, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, ".jpg")
        Next
        Dim ok As Boolean = CBool(GetType(frmMain).GetMethod("MakeKMLFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing))
        Assert.True(ok)

        Dim ns As XNamespace = "http://www.opengis.net/kml/2.2"
        Dim doc As XDocument = XDocument.Load(Path.Combine(earth, "doc.kml"))
        Dim marks = doc.Descendants(ns + "Placemark").ToList()
        Assert.Equal(2, marks.Count)
        Assert.Equal("a＆b.jpg", marks(0).Element(ns + "name").Value)
        Assert.Equal("139.75,35.5,0", marks(0).Descendants(ns + "coordinates").Single().Value.Trim())
        Assert.Equal("151.125,-33.25,0", marks(1).Descendants(ns + "coordinates").Single().Value.Trim())
        Assert.Equal("#msn_0000000000000002", marks(1).Element(ns + "styleUrl").Value)
        Assert.Equal(2, doc.Descendants(ns + "StyleMap").Count())
    End Sub

End Class
