''' <summary>
''' Type of one field of GpxMetadata. cGPXReader skips the metadata, so nothing fills it.
''' </summary>
Public Class GpxCopyright
    '<copyright>タグ（著作権者と使用条件）
End Class
