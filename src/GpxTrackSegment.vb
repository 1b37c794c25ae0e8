''' <summary>
''' One trkseg of a track: its points in file order.
''' </summary>
Public Class GpxTrackSegment
    '<trkseg>タグ

    Private m_TrackPoints As New List(Of GpxPoint)  '　トラックポイント

    '　トラックポイント
    Public ReadOnly Property TrackPoints() As List(Of GpxPoint)
        Get
            Return m_TrackPoints
        End Get
    End Property
End Class
