''' <summary>
''' Type of one field of GpxMetadata. cGPXReader skips the metadata, so nothing fills it.
''' </summary>
Public Class GpxLink
    '<link>タグ（オンライン参照先）
End Class
