''' <summary>
''' One rte of a GPX file: its name and its points in file order.
''' </summary>
Public Class GpxRoute
    '<rte>タグ

    Private m_Name As String                                '　ルート名
    Private m_RoutePoints As New List(Of GpxPoint)          '　ルートポイント

    '　ルート名
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    '　ルートポイント
    Public ReadOnly Property RoutePoints() As List(Of GpxPoint)
        Get
            Return m_RoutePoints
        End Get
    End Property
End Class
