''' <summary>
''' Plain data holder for one portable-device object: a string Id, a display Name, and a kind that
''' marks it as a folder or a file. The properties read and write their backing fields directly,
''' with no checks.
''' </summary>
Public Class PortableDeviceObject
    Private m_Id As String
    Private m_Name As String
    Private m_kind As ObjectKind

    ''' <summary>
    ''' FOLDER is 0, so a new instance reports FOLDER until kind is set.
    ''' </summary>
    Public Enum ObjectKind
        FOLDER
        FILE
    End Enum

    Public Property Id() As String
        Get
            Return m_Id
        End Get
        Set(ByVal value As String)
            m_Id = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property kind() As ObjectKind
        Get
            Return m_kind
        End Get
        Set(ByVal value As ObjectKind)
            m_kind = value
        End Set
    End Property

End Class
