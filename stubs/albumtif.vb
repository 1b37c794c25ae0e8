' Stand-in for albumtif.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' The palette handle stands for the bitmap's ColorPalette in the shared handle table.
Imports ImageMagick

Partial Module mDrawPicture

    ' mDrawPicture.vb:259
    Public Function GetBppPallet(ByVal hBitmap As Integer, ByRef bitCount As Integer, ByRef FlagColor As Boolean, ByRef lpPallet As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        lpPallet = 0
        If bmp Is Nothing Then Return 0
        bitCount = Image.GetPixelFormatSize(bmp.PixelFormat)
        FlagColor = True
        If (bmp.PixelFormat And Imaging.PixelFormat.Indexed) <> 0 Then
            Dim pal As Imaging.ColorPalette = bmp.Palette
            FlagColor = pal.Entries.Any(Function(c) c.R <> c.G OrElse c.G <> c.B)
            lpPallet = GdiHandles.AddHandle(pal)
        End If
        Return 1
    End Function

    ' mDrawPicture.vb:260
    Public Function FreePallet(ByVal lpPallet As Integer) As Integer
        If lpPallet <> 0 Then GdiHandles.RemoveHandle(lpPallet)
        Return 1
    End Function

    ' mDrawPicture.vb:281 — Res in dots per inch; returns 0 on success.
    Public Function SaveAsTiff(ByVal FileName As String, ByVal hBitmap As Integer, ByVal Res As Integer, ByVal flags As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return -1
        Try
            Using img As MagickImage = ImagingCommon.ToMagick(bmp)
                If Res > 0 Then img.Density = New Density(Res, Res, DensityUnit.PixelsPerInch)
                img.Write(FileName, MagickFormat.Tiff)
            End Using
            Return 0
        Catch
            Return -1
        End Try
    End Function
End Module
