''' <summary>
''' Plain holder for the metadata tag. Setters store values as given without checks, and every field
''' stays Nothing until set.
''' </summary>
Public Class GpxMetadata
    '<metadata>タグ

    Private m_Name As String                        '　GPXファイルの名前
    Private m_Description As String                 '　GPXファイルの説明
    Private m_Author As GpxPerson                   '　GPXファイルの著作者
    Private m_Copyright As GpxCopyright             '　GPXファイルの著作権者と使用条件
    Private m_Link As GpxLink                       '　GPXのオンライン参照先 
    ''' <summary>
    ''' Nullable, so a missing time stays Nothing instead of becoming DateTime.MinValue.
    ''' </summary>
    Private m_Time As DateTime?                     '　GPXファイルの作成日時
    Private m_Keywords As String                    '　GPXファイルのキーワード
    Private m_Bounds As GpxBounds                   '　座標の最大値

    '　GPXファイルの名前
    '　マッチドファイル作成時は撮影日時が記録される。
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    '　GPXファイルの説明
    '　マッチドファイル作成時はGPX_のあとに日付部分がNameと同じ文字列が記録される（日付は撮影日時）
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value
        End Set
    End Property

    '　GPXファイルの著作者
    '　マッチファイル作成時はSky-eye
    Public Property Author() As GpxPerson
        Get
            Return m_Author
        End Get
        Set(ByVal value As GpxPerson)
            m_Author = value
        End Set
    End Property

    '　GPXファイルの著作権者と使用条件
    Public Property Copyright() As GpxCopyright
        Get
            Return m_Copyright
        End Get
        Set(ByVal value As GpxCopyright)
            m_Copyright = value
        End Set
    End Property

    '　GPXのオンライン参照先 
    Public Property Link() As GpxLink
        Get
            Return m_Link
        End Get
        Set(ByVal value As GpxLink)
            m_Link = value
        End Set
    End Property

    '　GPXファイルの作成日時
    '　マッチドファイル作成時は作成日時
    Public Property Time() As DateTime?
        Get
            ' Returns Nothing when no time was read or set, so callers must test HasValue before
            ' using Value.
            Return m_Time
        End Get
        Set(ByVal value As DateTime?)
            m_Time = value
        End Set
    End Property

    '　GPXファイルのキーワード
    Public Property Keywords() As String
        Get
            Return m_Keywords
        End Get
        Set(ByVal value As String)
            m_Keywords = value
        End Set
    End Property

    '　座標の最大値
    Public Property Bounds() As GpxBounds
        Get
            Return m_Bounds
        End Get
        Set(ByVal value As GpxBounds)
            m_Bounds = value
        End Set
    End Property
End Class
