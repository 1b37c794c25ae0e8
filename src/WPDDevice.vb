''' <summary>
''' Public fields pairing a device ID and name with its COM device object.
''' </summary>
Public Class WPDDevice
    'デバイスのID,(DeviceID)
    Public DeviceID As String
    'デバイス名,(ex.Pioneer DVR-700 Ver 2.00/00000000_20090919_16…)
    Public DeviceName As String
    'COM/WPDインターフェース(ex.IPortableDevice)
    Public DeviceClass As PortableDeviceApiLib.PortableDeviceClass

    '文字列に変換する(デバッグ用)
    Overrides Function ToString() As String
        ' Only DeviceName is shown, followed by a line break.
        Return String.Format("WPDデバイス名:{0}" + vbCrLf, DeviceName)
    End Function


End Class
