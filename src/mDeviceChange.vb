' Win32 device-change event codes, header device types and the volume broadcast layout for
' decoding drive notifications.
Option Strict Off
Module mDeviceChange

    Public Enum DBT As Int32

        DBT_DEVICEARRIVAL = &H8000

        DBT_DEVICEQUERYREMOVE = &H8001

        DBT_DEVICEQUERYREMOVEFAILED = &H8002

        DBT_DEVICEREMOVEPENDING = &H8003

        DBT_DEVICEREMOVECOMPLETE = &H8004

    End Enum

    Public Enum DBT_DEVICETYPE As Int32

        DBT_DEVICETYPE_OEM = &H0

        DBT_DEVICETYPE_DEVNODE = &H1

        DBT_DEVICETYPE_VOLUME = &H2

        DBT_DEVICETYPE_PORT = &H3

        DBT_DEVICETYPE_NET = &H4

        DBT_DEVICETYPE_DEVICEINTERFACE = &H5

        DBT_DEVICETYPE_HANDLE = &H6

    End Enum


    ''' <summary>
    ''' Four 32-bit fields in native order, matching the Win32 volume broadcast record.
    ''' </summary>
    Public Structure DEV_BROADCAST_VOLUME
        Public dbcv_size As UInteger
        Public dbcv_devicetype As UInteger
        Public dbcv_reserved As UInteger
        ''' <summary>
        ''' Bit n marks drive letter A plus n, e.g. bit 3 is D.
        ''' </summary>
        Public dbcv_unitmask As UInteger

    End Structure

End Module
