''' <summary>
''' Tests the program's GPX loading by writing GPX text to temporary files and checking the lists
''' that the shared cGPXData fields hold afterwards. Each load goes through LoadGPX, which sets the
''' file path and then calls GetGPXData. cGPXReader and the label reader are also run over the same
''' text. Because the results live in shared fields, the order of calls inside a test matters.
''' </summary>
Public Class GpxTests
    Inherits ProgramTest

    ''' <summary>
    ''' Three way points are mixed in among two tracks and a route. Track A has two segments, its
    ''' second point has no time, and the second route point has no elevation, so the missing-value
    ''' defaults get exercised.
    ''' </summary>
    Private Const Gpx11Text As String =
        "<?xml version=""1.0"" encoding=""UTF-8""?>" &
        "<gpx version=""1.1"" creator=""test"" xmlns=""http://www.topografix.com/GPX/1/1"">" &
        "<metadata><name>m</name><time>2021-05-01T00:00:00Z</time></metadata>" &
        "<wpt lat=""35.1"" lon=""139.1""><ele>10.5</ele><name>北門</name></wpt>" &
        "<trk><name>A to B</name>" &
        "<trkseg><trkpt lat=""35.0"" lon=""139.0""><ele>100</ele><time>2021-05-01T01:02:03Z</time></trkpt>" &
        "<trkpt lat=""35.001"" lon=""139.0""><ele>101.5</ele></trkpt></trkseg>" &
        "<trkseg><trkpt lat=""36.0"" lon=""140.0""><ele>200</ele></trkpt></trkseg></trk>" &
        "<wpt lat=""35.2"" lon=""139.2""><ele>20</ele><name>South</name></wpt>" &
        "<rte><name>Route</name><rtept lat=""34.5"" lon=""138.5""><ele>5</ele></rtept>" &
        "<rtept lat=""34.6"" lon=""138.6""/></rte>" &
        "<trk><name>T2</name><trkseg><trkpt lat=""-33.5"" lon=""-70.25""><ele>-3</ele></trkpt></trkseg></trk>" &
        "<wpt lat=""35.3"" lon=""139.3""><ele>30</ele><name>East</name></wpt>" &
        "</gpx>"

    Private ReadOnly m_Dir As String = NewTempFolder("gpxtest_")

    Private Function LoadGPX(ByVal strText As String) As Boolean
        ' A new GUID file name per call means every load reads a fresh file rather than one
        ' written earlier.
        Dim strPath As String = Path.Combine(m_Dir, Guid.NewGuid().ToString("N") & ".gpx")
        File.WriteAllText(strPath, strText)
        ' GetGPXData takes its input from m_GPXInfo.strGPXFilePath, so the path has to be set
        ' before the call.
        cGPXData.m_GPXInfo.strGPXFilePath = strPath
        Return cGPXData.GetGPXData()
    End Function

    Private Function TrackPoint(ByVal nSlot As Integer, ByVal nIndex As Integer) As cGPXData.GPXSearchInfo
        Return CType(cGPXData.m_GPXSearchPointInfoArray(nSlot)(nIndex), cGPXData.GPXSearchInfo)
    End Function

    ' G7 / M22: a GPX file's tracks, routes and way points become the lists the map page is drawn from.
    <Fact>
    Public Sub GetGPXData_ReadsTracksRouteAndWayPointsInFileOrder()
        Assert.True(LoadGPX(Gpx11Text))

        ' One slot per track or route, in file order; a track gives its first segment only.
        Assert.Equal(2, cGPXData.m_GPXSearchPointInfoArray.GetUpperBound(0))
        ' An upper bound of 2 means three slots, one each for track A, the route and T2, in that
        ' order.
        Assert.Equal(2, cGPXData.m_GPXSearchPointInfoArray(0).Count)
        Assert.Equal(139.0, TrackPoint(0, 0).IKptD.X)
        Assert.Equal(35.0, TrackPoint(0, 0).IKptD.Y)
        Assert.Equal(100.0, TrackPoint(0, 0).elevation)
        ' The UTC time is converted to local time and formatted with CStr, so the expected text
        ' follows the test machine's time zone and culture.
        Assert.Equal(CStr(New DateTime(2021, 5, 1, 1, 2, 3, DateTimeKind.Utc).ToLocalTime()), TrackPoint(0, 0).strDateTime)
        Assert.Equal(35.001, TrackPoint(0, 1).IKptD.Y)
        Assert.Equal(101.5, TrackPoint(0, 1).elevation)
        ' A point with no time element gets the text "-1000".
        Assert.Equal("-1000", TrackPoint(0, 1).strDateTime)
        ' The two points differ by 0.001 degrees of latitude, which is about 111 m, so the 110 to
        ' 112 range fits a distance in metres from the previous point.
        Assert.InRange(TrackPoint(0, 1).kyori, 110.0F, 112.0F)

        Assert.Equal(2, cGPXData.m_GPXSearchPointInfoArray(1).Count)
        Assert.Equal(138.5, TrackPoint(1, 0).IKptD.X)
        Assert.Equal(34.5, TrackPoint(1, 0).IKptD.Y)
        Assert.Equal(5.0, TrackPoint(1, 0).elevation)
        ' The route point with no ele element gets -1000.0.
        Assert.Equal(-1000.0, TrackPoint(1, 1).elevation)

        Assert.Equal(1, cGPXData.m_GPXSearchPointInfoArray(2).Count)
        Assert.Equal(-70.25, TrackPoint(2, 0).IKptD.X)
        Assert.Equal(-33.5, TrackPoint(2, 0).IKptD.Y)
        Assert.Equal(-3.0, TrackPoint(2, 0).elevation)

        Dim wpts = cGPXData.m_GPXSearchWayPointInfoAL.Cast(Of cGPXData.GPXSearchWayPointInfo)().ToList()
        Assert.Equal({"北門", "South", "East"}, wpts.Select(Function(w) w.strLabel).ToArray())
        Assert.Equal({35.1, 35.2, 35.3}, wpts.Select(Function(w) w.IKptD.Y).ToArray())
        Assert.Equal({139.1, 139.2, 139.3}, wpts.Select(Function(w) w.IKptD.X).ToArray())
        Assert.True(cGPXData.IsGPXSearchExist())
    End Sub

    ' The reader: GPX 1.0, every segment of a track, way point elevations, and the labels split on " to ".
    <Fact>
    Public Sub Reader_ReadsGpx10SegmentsAndLabels()
        ' Switches to the GPX 1.0 namespace and puts a bare name element in place of the 1.1
        ' metadata block.
        Dim strText As String = Gpx11Text.Replace("GPX/1/1", "GPX/1/0").Replace("<metadata><name>m</name><time>2021-05-01T00:00:00Z</time></metadata>", "<name>m</name>")
        Dim kinds As New List(Of GpxObjectType)
        Using s As New MemoryStream(Text.Encoding.UTF8.GetBytes(strText))
            Dim g As New cGPXReader(s)
            While g.Read()
                kinds.Add(g.ObjectType)
                ' The first object read is way point 北門. The second is track A, which this reader
                ' returns with both of its segments.
                If kinds.Count = 1 Then Assert.Equal(10.5, g.WayPoint.Elevation.Value)
                If kinds.Count = 2 Then
                    Assert.Equal(2, g.Track.Segments.Count)
                    Assert.Equal(140.0, g.Track.Segments(1).TrackPoints(0).Longitude)
                    Assert.Equal(200.0, g.Track.Segments(1).TrackPoints(0).Elevation.Value)
                End If
            End While
        End Using
        ' The reader reports objects in file order, interleaving way points with tracks and
        ' routes.
        Assert.Equal({GpxObjectType.WayPoint, GpxObjectType.Track, GpxObjectType.WayPoint, GpxObjectType.Route,
                      GpxObjectType.Track, GpxObjectType.WayPoint}, kinds.ToArray())

        Dim strPath As String = Path.Combine(m_Dir, "label.gpx")
        File.WriteAllText(strPath, strText)
        Dim labels As ArrayList = Nothing
        ' The first label comes from the track name "A to B", split on " to " into a start label
        ' and an end label.
        Assert.True(cGPXData.GetGPXWayPointLabelName(strPath, labels))
        Dim first = CType(labels(0), cGPXData.GPXLabelName)
        Assert.Equal(3, labels.Count)
        Assert.Equal("A", first.strStartPointLabel)
        Assert.Equal("B", first.strEndPointLabel)
    End Sub

    ' A file with way points only reads without error but leaves no track to draw; a file that is not
    ' GPX is refused and leaves the data read before in place.
    <Fact>
    Public Sub GetGPXData_NoTrackAndNotGpx()
        Assert.True(LoadGPX("<gpx xmlns=""http://www.topografix.com/GPX/1/1""><wpt lat=""1"" lon=""2""><name>W</name></wpt></gpx>"))
        Assert.False(cGPXData.IsGPXSearchExist())
        Assert.Equal(1, cGPXData.m_GPXSearchWayPointInfoAL.Count)

        ' Neither non-XML text nor a KML document is accepted. After both refusals, the single way
        ' point from the earlier load is still there.
        Assert.False(LoadGPX("this is not a gpx file"))
        Assert.False(LoadGPX("<kml xmlns=""http://www.opengis.net/kml/2.2""><Document/></kml>"))
        Assert.Equal(1, cGPXData.m_GPXSearchWayPointInfoAL.Count)
    End Sub

End Class
