''' <summary>
''' Type of one field of GpxMetadata. cGPXReader skips the metadata, so nothing fills it.
''' </summary>
Public Class GpxBounds
    '<bounds>タグ（座標の最大値）
End Class
