' THROW-AWAY SCAFFOLD: to be replaced by real code
Public Class GpxPerson
End Class
Public Class GpxBounds
End Class
Public Class GpxCopyright
End Class
Public Class GpxLink
End Class
Public Class GpxPoint
    Public Property Latitude As Double
    Public Property Longitude As Double
    Public Property Elevation As Double?
    Public Property Time As DateTime?
    Public Property Name As String
End Class
Public Class GpxTrackSegment
    Public Property TrackPoints As List(Of GpxPoint)
End Class
Public Class GpxTrack
    Public Property Name As String
    Public Property Segments As List(Of GpxTrackSegment)
End Class
Public Class GpxRoute
    Public Property Name As String
    Public Property RoutePoints As List(Of GpxPoint)
End Class
Public Class cGPXReader
    Public Sub New(ByVal s As System.IO.Stream)
    End Sub
    Public Property Reader As System.Xml.XmlReader
    Public Function Read() As Boolean
    End Function
    Public Property ObjectType As GpxObjectType
    Public Property Track As GpxTrack
    Public Property Route As GpxRoute
    Public Property WayPoint As GpxPoint
End Class
