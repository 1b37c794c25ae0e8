''' <summary>
''' One point of a GPX file: a way point (wpt), a route point (rtept) or a track point (trkpt).
''' Elevation and time stay Nothing when the file has none.
''' </summary>
Public Class GpxPoint
    '<wpt> <rtept> <trkpt>タグ

    Private m_Latitude As Double                    '　緯度（度）
    Private m_Longitude As Double                   '　経度（度）
    Private m_Elevation As Double?                  '　高度（m）
    Private m_Time As DateTime?                     '　日時
    Private m_Name As String                        '　名前

    '　緯度（度）
    Public Property Latitude() As Double
        Get
            Return m_Latitude
        End Get
        Set(ByVal value As Double)
            m_Latitude = value
        End Set
    End Property

    '　経度（度）
    Public Property Longitude() As Double
        Get
            Return m_Longitude
        End Get
        Set(ByVal value As Double)
            m_Longitude = value
        End Set
    End Property

    '　高度（m）
    Public Property Elevation() As Double?
        Get
            Return m_Elevation
        End Get
        Set(ByVal value As Double?)
            m_Elevation = value
        End Set
    End Property

    '　日時（ファイルのUTCを地方時にしたもの）
    Public Property Time() As DateTime?
        Get
            Return m_Time
        End Get
        Set(ByVal value As DateTime?)
            m_Time = value
        End Set
    End Property

    '　名前
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
End Class
