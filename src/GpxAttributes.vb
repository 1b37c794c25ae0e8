''' <summary>
''' Holds the version number and creating-software name recorded for a loaded GPX file as two string
''' properties with no checks; both stay Nothing until set.
''' </summary>
Public Class GpxAttributes
    'GPXファイルを読み込んだ時の属性値

    Private m_Version As String
    Private m_Creator As String

    '　GPXファイルのバージョン番号
    Public Property Version() As String
        Get
            Return m_Version
        End Get
        Set(ByVal value As String)
            m_Version = value
        End Set
    End Property

    '　GPXファイルを作成したソフト名 
    Public Property Creator() As String
        Get
            Return m_Creator
        End Get
        Set(ByVal value As String)
            m_Creator = value
        End Set
    End Property

End Class
