Imports System.IO
Imports System.Xml

''' <summary>
''' Reads a GPX 1.0 or 1.1 file object by object. Each Read moves to the next way point, route or
''' track and sets ObjectType and the matching property; the metadata and everything else is
''' skipped. Reader stays Nothing when the stream is not a GPX document.
''' </summary>
Public Class cGPXReader
    'GPXファイルの読み込み

    Private Const GPX_NAMESPACE_V10 As String = "http://www.topografix.com/GPX/1/0"
    Private Const GPX_NAMESPACE_V11 As String = "http://www.topografix.com/GPX/1/1"

    ''' <summary>
    ''' Stays Nothing when the constructor rejects the stream; Read uses it directly, so call Read
    ''' only after checking that Reader is not Nothing.
    ''' </summary>
    Private m_Reader As XmlReader                   '　<gpx>の上にあるリーダー
    ''' <summary>
    ''' Taken from the root element, and every child lookup in ReadPoint, ReadRoute and ReadTrack is
    ''' qualified with it, so a 1.0 file only matches 1.0 elements and a 1.1 file only matches 1.1
    ''' elements.
    ''' </summary>
    Private m_Namespace As XNamespace               '　ファイルのGPX名前空間
    ''' <summary>
    ''' Read clears all four state fields first, so after each call only the field matching this
    ''' type is set and the others are Nothing.
    ''' </summary>
    Private m_ObjectType As GpxObjectType           '　最後に読んだオブジェクトの種類
    Private m_WayPoint As GpxPoint
    Private m_Route As GpxRoute
    Private m_Track As GpxTrack

    Public Sub New(ByVal s As Stream)
        Dim myReader As XmlReader = XmlReader.Create(s)
        Try
            ' MoveToContent skips the declaration, comments and whitespace to reach the root. A
            ' non-XML stream throws XmlException, which the Catch below absorbs, and a root that
            ' is not gpx in either namespace also leaves m_Reader Nothing.
            If myReader.MoveToContent() = XmlNodeType.Element AndAlso myReader.LocalName = "gpx" AndAlso
               (myReader.NamespaceURI = GPX_NAMESPACE_V10 OrElse myReader.NamespaceURI = GPX_NAMESPACE_V11) Then
                ' The namespace string converts implicitly to XNamespace.
                m_Namespace = myReader.NamespaceURI
                m_Reader = myReader
            End If
        Catch ex As XmlException
            'XMLでないファイル
        End Try
    End Sub

    Public ReadOnly Property Reader() As XmlReader
        Get
            Return m_Reader
        End Get
    End Property

    Public ReadOnly Property ObjectType() As GpxObjectType
        Get
            Return m_ObjectType
        End Get
    End Property

    Public ReadOnly Property WayPoint() As GpxPoint
        Get
            Return m_WayPoint
        End Get
    End Property

    Public ReadOnly Property Route() As GpxRoute
        Get
            Return m_Route
        End Get
    End Property

    Public ReadOnly Property Track() As GpxTrack
        Get
            Return m_Track
        End Get
    End Property

    '　次のウェイポイント、ルート、トラックへ進む。ファイルの終わりではFalse
    Public Function Read() As Boolean
        m_ObjectType = GpxObjectType.None
        m_WayPoint = Nothing
        m_Route = Nothing
        m_Track = Nothing

        Do While Not m_Reader.EOF
            ' Depth 1 means a direct child of gpx. The reader starts on gpx itself at depth 0, so
            ' the first pass takes the Else branch and steps inside.
            If m_Reader.NodeType = XmlNodeType.Element AndAlso m_Reader.Depth = 1 Then
                If m_Reader.NamespaceURI = m_Namespace.NamespaceName Then
                    ' ReadFrom leaves the reader on the node after the element.
                    Select Case m_Reader.LocalName
                        Case "wpt"
                            ' ReadFrom turns just this element into an XElement and leaves the
                            ' reader past its end tag, so the next Read resumes at the following
                            ' sibling.
                            m_WayPoint = ReadPoint(CType(XNode.ReadFrom(m_Reader), XElement))
                            m_ObjectType = GpxObjectType.WayPoint
                            Return True
                        Case "rte"
                            m_Route = ReadRoute(CType(XNode.ReadFrom(m_Reader), XElement))
                            m_ObjectType = GpxObjectType.Route
                            Return True
                        Case "trk"
                            m_Track = ReadTrack(CType(XNode.ReadFrom(m_Reader), XElement))
                            m_ObjectType = GpxObjectType.Track
                            Return True
                    End Select
                End If
                ' Metadata, extensions and elements from other namespaces are skipped together
                ' with their whole subtree, so their inner wpt-like children are never reached.
                m_Reader.Skip()
            Else
                ' Whitespace, end tags and the gpx start tag advance one node at a time.
                m_Reader.Read()
            End If
        Loop

        ' At end of file ObjectType is None and all three objects are Nothing.
        Return False
    End Function

    Private Function ReadPoint(ByVal el As XElement) As GpxPoint
        Dim myPoint As New GpxPoint
        Dim myChild As XElement

        ' Both attributes must be present. XmlConvert parses with the invariant format, so "35.5"
        ' reads the same whatever the machine culture.
        myPoint.Latitude = XmlConvert.ToDouble(el.Attribute("lat").Value)
        myPoint.Longitude = XmlConvert.ToDouble(el.Attribute("lon").Value)

        myChild = el.Element(m_Namespace + "ele")
        If myChild IsNot Nothing Then
            ' Elevation is optional; when absent, the point keeps its default value.
            myPoint.Elevation = XmlConvert.ToDouble(myChild.Value.Trim())
        End If
        myChild = el.Element(m_Namespace + "time")
        If myChild IsNot Nothing Then
            ' Converted to local time, so a UTC value ending in "Z" is shifted by the machine's
            ' offset.
            myPoint.Time = XmlConvert.ToDateTime(myChild.Value.Trim(), XmlDateTimeSerializationMode.Local)
        End If
        myChild = el.Element(m_Namespace + "name")
        If myChild IsNot Nothing Then
            ' The name is kept as written, without trimming.
            myPoint.Name = myChild.Value
        End If

        Return myPoint
    End Function

    Private Function ReadRoute(ByVal el As XElement) As GpxRoute
        Dim myRoute As New GpxRoute
        Dim myName As XElement = el.Element(m_Namespace + "name")

        If myName IsNot Nothing Then
            myRoute.Name = myName.Value
        End If
        ' Only direct rtept children are read, and they keep their document order.
        For Each myPoint As XElement In el.Elements(m_Namespace + "rtept")
            myRoute.RoutePoints.Add(ReadPoint(myPoint))
        Next

        Return myRoute
    End Function

    Private Function ReadTrack(ByVal el As XElement) As GpxTrack
        Dim myTrack As New GpxTrack
        Dim myName As XElement = el.Element(m_Namespace + "name")
        Dim mySegment As GpxTrackSegment

        If myName IsNot Nothing Then
            myTrack.Name = myName.Value
        End If
        ' Each trkseg becomes one segment even when it has no trkpt, so empty segments are kept
        ' and segment boundaries survive.
        For Each mySeg As XElement In el.Elements(m_Namespace + "trkseg")
            mySegment = New GpxTrackSegment
            For Each myPoint As XElement In mySeg.Elements(m_Namespace + "trkpt")
                mySegment.TrackPoints.Add(ReadPoint(myPoint))
            Next
            myTrack.Segments.Add(mySegment)
        Next

        Return myTrack
    End Function
End Class
