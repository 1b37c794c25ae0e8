''' <summary>
''' One trk of a GPX file: its name and its segments in file order.
''' </summary>
Public Class GpxTrack
    '<trk>タグ

    Private m_Name As String                                        '　トラック名
    Private m_Segments As New List(Of GpxTrackSegment)              '　トラックセグメント

    '　トラック名
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    '　トラックセグメント
    Public ReadOnly Property Segments() As List(Of GpxTrackSegment)
        Get
            Return m_Segments
        End Get
    End Property
End Class
