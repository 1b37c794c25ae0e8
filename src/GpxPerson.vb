''' <summary>
''' Type of one field of GpxMetadata. cGPXReader skips the metadata, so nothing fills it.
''' </summary>
Public Class GpxPerson
    '<author>タグ（著作者）
End Class
