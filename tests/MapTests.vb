Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports ImageMagick

' Maps (issue 12): Google Earth, the map window with Google Map and the GSI layers, GPX tracks and
' the start from another program, through the program's own handlers on photos the tests make.
Public Class MapTests
    Inherits ProgramTest

    Private ReadOnly Folder As String = NewTempFolder("maptest")
    Private ReadOnly Closer As New Timer With {.Interval = 100}
    Private ReadOnly Messages As New List(Of String)

    Public Sub New()
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar.ToString()
        cGPXData.SetPinMarkerNameArray()
        ' Three photos at different places and times; b.jpg has a direction. No names in date order.
        MakeJpeg("b.jpg", 34.7, 135.5, "2024:05:02 11:00:00", 90)
        MakeJpeg("a.jpg", 35.68, 139.76, "2024:05:01 10:00:00", -1)
        MakeJpeg("c.jpg", 43.06, 141.35, "2024:04:30 09:00:00", -1)
        Select3("a.jpg", "b.jpg", "c.jpg")
        cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_GoogleMap
        cPublicVar.m_ShowKind = cPublicVar.EnumShowKind.MM_Map
        cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPSLIne
        cPublicVar.m_FlagGPSLineShow = False
        cPublicVar.m_FlagMarkerShow = True
        cPublicVar.m_SortMethodType = cPublicVar.EnumSortMethod.mm_SortbyPictureDate
        cPublicVar.m_MarkerKind = cPublicVar.EnumMarkerKind.MM_Marker
        cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_Number
        cGPXData.m_FlagGPXSearchMode = False
        mDrawPicture.m_FlagBootFromPhotomaster = False
        ' Modal dialogs met on the way are answered: frmExclamation with Yes, the rest closed.
        AddHandler Closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If TypeOf f Is frmExclamation Then CType(f, frmExclamation).btnYes.PerformClick()
                                        If TypeOf f Is frmWarning OrElse TypeOf f Is frmNotice Then f.Close()
                                        If TypeOf f Is frmGPXSetting AndAlso f.Visible Then CType(f, frmGPXSetting).OptGPSLine.Checked = True : CType(f, frmGPXSetting).btnOK.PerformClick()
                                        If f.GetType().Name = "MessageBoxForm" Then Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))) : f.Close()
                                    Next
                                End Sub
        Closer.Start()
    End Sub

    Public Overrides Sub Dispose()
        Closer.Dispose()
        If Map IsNot Nothing AndAlso Not Map.IsDisposed Then Map.Close()
        MyBase.Dispose()
    End Sub

    Private Sub MakeJpeg(name As String, lat As Double, lng As Double, taken As String, direction As Integer)
        Using img As New MagickImage(MagickColors.Teal, 80, 60)
            Dim exif As New ExifProfile()
            exif.SetValue(ExifTag.DateTimeOriginal, taken)
            exif.SetValue(ExifTag.GPSLatitudeRef, "N")
            exif.SetValue(ExifTag.GPSLatitude, {New Rational(CUInt(lat * 1000), 1000), New Rational(0, 1), New Rational(0, 1)})
            exif.SetValue(ExifTag.GPSLongitudeRef, "E")
            exif.SetValue(ExifTag.GPSLongitude, {New Rational(CUInt(lng * 1000), 1000), New Rational(0, 1), New Rational(0, 1)})
            If direction >= 0 Then
                exif.SetValue(ExifTag.GPSImgDirectionRef, "T")
                exif.SetValue(ExifTag.GPSImgDirection, New Rational(CUInt(direction), 1))
            End If
            img.SetProfile(exif)
            img.Write(Folder & name, MagickFormat.Jpeg)
        End Using
    End Sub

    ' The folder and its files as the main window holds them, every photo selected.
    Private Sub Select3(ParamArray names As String())
        mDrawPicture.mstrPath = Folder
        mDrawPicture.strMyFile = {String.Empty}.Concat(names).ToArray()
        mDrawPicture.PicNumStorage = Enumerable.Range(-1, names.Length + 1).Select(Function(i) Math.Max(i, 0)).ToArray()
        mDrawPicture.SelectedTotalNum = names.Length
    End Sub

    Private Map As frmGoogleMap

    ' The map window as the main window opens it (Load, then Shown: GPS read, images, page).
    Private Function OpenMap() As String
        Map = Sky_eye.My.MyProject.Forms.frmGoogleMap
        Map.InitializeAsync()
        Map.emFlagWait = False
        Map.Show()
        Application.DoEvents()
        Assert.Empty(Messages)
        Return Page()
    End Function

    ' The page as the browser shows it (the program deletes map.html once the page has loaded).
    Private Function Page() As String
        Return Map.WebBrowser1.Controls(0).Text
    End Function

    Private Shared Function Lats(page As String) As String()
        Return Text.RegularExpressions.Regex.Matches(page, "^P\.push\(.*?\blat: ([0-9.]+)", Text.RegularExpressions.RegexOptions.Multiline).Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Sub Invoke(target As Object, name As String, ParamArray args As Object())
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    ' M20 / G1: the Google Map page has one marker per photo, in shooting-date order, and the
    ' direction image of the photo that has a direction.
    <Fact>
    Public Sub GoogleMap_PageHasTheMarkersInDateOrder()
        ' Under a culture with a decimal comma the page still has coordinates with a period.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim text = OpenMap()
            Assert.DoesNotContain("43,06", text)
            Assert.Contains("43.06", text)
            Assert.Equal({"43.06", "35.68", "34.7"}, Lats(text))
            Assert.Contains("maps.googleapis.com", text)
            Dim images = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sky-eye", "Google_Map", "images")
            Assert.True(File.Exists(Path.Combine(images, "directionimage1.png")))
            Assert.Equal(3, Map.emTotalKen)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ' G6: sorting by name puts the markers in file-name order; the check box hides them.
    <Fact>
    Public Sub SortByName_AndMarkerCheckBox_RewriteThePage()
        OpenMap()
        Map.ComboSortItem.SelectedIndex = cPublicVar.EnumSortMethod.mm_SortbyFileName
        Assert.Equal({"35.68", "34.7", "43.06"}, Lats(Page()))
        Map.CheckMarkerShow.Checked = False
        Assert.Empty(Lats(Page()))
    End Sub

    ' M21 / G6: the GSI map takes the tiles of the chosen layer (standard / aerial / pale).
    <Fact>
    Public Sub GsiMap_LayerComboChangesTheTiles()
        cPublicVar.m_MapKind = cPublicVar.EnumMapKind.MM_Std
        Assert.Contains("/xyz/std/", OpenMap())
        Map.ComboMapKind.SelectedIndex = 1
        Assert.Contains("/xyz/seamlessphoto/", Page())
        Map.ComboMapKind.SelectedIndex = 2
        Assert.Contains("/xyz/pale/", Page())
        Assert.Equal(3, Lats(Page()).Length)
    End Sub

    ' G5: the marker label is the number or the file name, as the marker settings say.
    <Fact>
    Public Sub MarkerLabelKind_NumberOrFileName()
        Assert.Contains("label: ""1""", OpenMap())
        cPublicVar.m_MarkerStringKind = cPublicVar.EnumMarkerStringKind.MM_FileName
        Map.RefreshWebBrowser(False)
        Assert.Contains("label: ""c.jpg""", Page())
        Assert.DoesNotContain("label: ""1""", Page())
    End Sub

    ' G3: the whole map copied to the clipboard stays readable for the program that pastes it.
    <Fact>
    Public Sub CopyMap_LeavesAReadableImage()
        OpenMap()
        Map.コピーToolStripButton1.PerformClick()
        Assert.True(HeldClipboardImage().Width > 0)
    End Sub

    ' G4: distance measuring turns the page's measuring on; the end of measuring turns it off.
    <Fact>
    Public Sub DistanceMeasuring_OnAndOff()
        OpenMap()
        Map.距離計測ToolStripButton1.PerformClick()
        Assert.Contains(vbLf & "measureKind = ""kyori"";", Page())
        Map.計測終了ToolStripButton1.PerformClick()
        Assert.DoesNotContain(vbLf & "measureKind = ""kyori"";", Page())
        ' Distance, then area, then the end of measuring brings back the user's marker label.
        Map.距離計測ToolStripButton1.PerformClick()
        Map.面積計測ToolStripButton1.PerformClick()
        Map.計測終了ToolStripButton1.PerformClick()
        Assert.Equal(cPublicVar.EnumMarkerStringKind.MM_Number, cPublicVar.m_MarkerStringKind)
        Assert.Contains("label: ""1""", Page())
    End Sub

    ' M22 / G7: a GPX file's track (colour, width), way points with labels and start point go into
    ' the page; clearing the track takes them out.
    <Fact>
    Public Sub GpxTrack_DrawnThenCleared()
        File.WriteAllText(Folder & "t.gpx", "<?xml version=""1.0""?><gpx version=""1.1"" xmlns=""http://www.topografix.com/GPX/1/1"">" &
            "<wpt lat=""35.69"" lon=""139.70""><name>Shinjuku</name></wpt>" &
            "<trk><name>walk</name><trkseg><trkpt lat=""35.68"" lon=""139.76""><ele>10</ele></trkpt><trkpt lat=""35.69"" lon=""139.7""><ele>40</ele></trkpt></trkseg></trk></gpx>")
        cPublicVar.m_TrackKind = cPublicVar.EnumTrackKind.MM_GPX
        cGPXData.m_GPXInfo = New cGPXData.GPXInfo With {.strGPXFilePath = Folder & "t.gpx", .FlagLineShow = True, .FlagStartPointShow = True,
            .FlagWayPointShow = True, .FlagLabelTextShow = True, .GPXLineColorIndex = 0, .GPXLineWeightIndex = 1}
        Assert.True(cGPXData.GetGPXData())
        cGPXData.m_FlagGPXSearchMode = True
        Dim text = OpenMap()
        Assert.Contains("pts.push({ lng: 139.7, lat: 35.69, ele: ""40""", text)
        Assert.Matches("OV\.push\(\{ no: 1, pts: \[\s*\[139\.76, 35\.68\],\s*\[139\.7, 35\.69\]\s*\], color: ""#[0-9A-F]{6}"", width: \d", text)
        Assert.Contains("text: ""Shinjuku""", text)
        Assert.Contains("SP.push({ show: true, no: 1, lng: 139.76, lat: 35.68 });", text)
        Map.mnuGPXDelete.PerformClick()
        Assert.DoesNotContain("OV.push", Page())
        ' A track with an empty segment before the real one: the start point of the real one.
        File.WriteAllText(Folder & "t.gpx", "<?xml version=""1.0""?><gpx version=""1.1"" xmlns=""http://www.topografix.com/GPX/1/1"">" &
            "<trk><name>empty</name><trkseg></trkseg></trk>" &
            "<trk><name>walk</name><trkseg><trkpt lat=""35.68"" lon=""139.76""><ele>10</ele></trkpt><trkpt lat=""35.69"" lon=""139.7""><ele>40</ele></trkpt></trkseg></trk></gpx>")
        Assert.True(cGPXData.GetGPXData())
        cGPXData.m_FlagGPXSearchMode = True
        Map.RefreshWebBrowser(True)
        Assert.Empty(Messages)
        Assert.Contains("SP.push({ show: true, no: 2, lng: 139.76, lat: 35.68 });", Page())
    End Sub

    ' M22: the line through the photos joins them in shooting order.
    <Fact>
    Public Sub GpsLine_JoinsThePhotosInDateOrder()
        cPublicVar.m_FlagGPSLineShow = True
        Assert.Matches("OV\.push\(\{ no: \d+, pts: \[\s*\[141\.35, 43\.06\],\s*\[139\.76, 35\.68\],\s*\[135\.5, 34\.7\]\s*\]", OpenMap())
        ' Deleting the line gives back the sort combo and unchecks the track box.
        Map.mnuGPXDelete.PerformClick()
        Assert.True(Map.ComboSortItem.Enabled)
        Assert.False(Map.CheckTrackShow.Checked)
    End Sub

    ' M22: the line through the photos from the main window needs two photos; with one the code
    ' refuses and the map does not open.
    <Fact>
    Public Sub GpsLineFromMainWindow_OnePhoto_IsRefused()
        Select3("a.jpg")
        Dim main = Sky_eye.My.MyProject.Forms.frmMain
        main.GPXデータの表示ToolStripButton1.PerformClick()
        Assert.Equal({"2個以上の写真を選択して下さい。"}, Messages)
        Assert.Equal(cPublicVar.EnumTrackKind.MM_GPSLIne, cPublicVar.m_TrackKind)
        Assert.False(Application.OpenForms.OfType(Of frmGoogleMap).Any())
    End Sub

    ' M19: with nothing selected the program asks (answered Yes: all photos), writes doc.kml with a
    ' placemark and a style for each photo that has GPS, at its position (an "&" in the name made
    ' full-width, so that the file stays XML), and with no .kml association here shows frmWarning.
    <Fact>
    Public Sub GoogleEarth_NothingSelected_AsksThenWritesKmlForAll()
        File.Move(Folder & "a.jpg", Folder & "a&b.jpg")
        Dim main = Sky_eye.My.MyProject.Forms.frmMain
        Dim selectAll As EventHandler = Sub() Select3("a&b.jpg", "b.jpg", "c.jpg")
        mDrawPicture.SelectedTotalNum = 0
        AddHandler main.サムネイル全選択ToolStripButton1.Click, selectAll
        Try
            main.GoogleEarthShow()
        Finally
            RemoveHandler main.サムネイル全選択ToolStripButton1.Click, selectAll
        End Try
        Dim ns As XNamespace = "http://www.opengis.net/kml/2.2"
        Dim doc = XDocument.Load(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sky-eye", "Google_Earth", "doc.kml"))
        Dim marks = doc.Descendants(ns + "Placemark").ToList()
        Assert.Equal({"a＆b.jpg", "b.jpg", "c.jpg"}, marks.Select(Function(m) m.Element(ns + "name").Value))
        Assert.Equal({"139.76,35.68,0", "135.5,34.7,0", "141.35,43.06,0"}, marks.Select(Function(m) m.Descendants(ns + "coordinates").Single().Value.Trim()))
        Assert.Equal("#msn_0000000000000002", marks(1).Element(ns + "styleUrl").Value)
        Assert.Equal(3, doc.Descendants(ns + "StyleMap").Count())
        Assert.Equal(DialogResult.Cancel, mDrawPicture.ReturnDialog)
    End Sub

    ' C1: the command line is quoted tokens: program, PHOTOMASTER (any case), the tool (exact
    ' case), a folder, then file names; files that are not there are skipped.
    <Theory>
    <InlineData("""p"" ""photomaster"" ""DenshiMap"" ""/nowhere/"" ""x.jpg""", "MM_DenshiMap")>
    <InlineData("""p"" ""PHOTOMASTER"" ""Google_Earth"" ""/nowhere/"" ""x.jpg""", "MM_Google_Earth")>
    <InlineData("""p"" ""PHOTOMASTER"" ""google_map"" ""/nowhere/"" ""x.jpg""", "MM_None")>
    <InlineData("p PHOTOMASTER Google_Map /nowhere/ x.jpg", "MM_None")>
    Public Sub CommandLine_Parse(line As String, tool As String)
        Dim k = GetType(mDrawPicture)
        Dim handle = GdiHandles.HandleFromPointer(Marshal.StringToHGlobalUni(line))
        k.GetField("CommandLineHandle", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, handle)
        Try
            Dim main = Sky_eye.My.MyProject.Forms.frmMain
            Dim booted = CBool(GetType(frmMain).GetMethod("IsBootFromPhotomaster", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, Nothing))
            Assert.False(booted)
            Assert.Equal(tool, GetType(frmMain).GetField("emDisplayTool", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).GetValue(main).ToString())
        Finally
            k.GetField("CommandLineHandle", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, 0)
        End Try
    End Sub

End Class
