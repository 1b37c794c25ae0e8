' Stand-in for View3.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' TIFF through Magick.NET; flips and rotations on the System.Drawing bitmap behind the handle.
Imports ImageMagick

Partial Module mDrawPicture

    ' mDrawPicture.vb:270 — the first page; returns 0 on success.
    Public Function MakeTiffhBitmap(ByVal FileName As String, ByRef hBitmap As Integer, ByVal page As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef bitCount As Integer, ByVal flags As Integer) As Integer
        Try
            Using img As New MagickImage(FileName)
                Width = CInt(img.Width)
                Height = CInt(img.Height)
                bitCount = If(img.ColorSpace = ColorSpace.Gray, CInt(img.Depth), 24)
                hBitmap = GdiHandles.AddHandle(ImagingCommon.ToBitmap(img))
            End Using
            Return 0
        Catch
            hBitmap = 0
            Return -1
        End Try
    End Function

    ' mDrawPicture.vb:273 — copies height rows of length bytes, the last row first.
    Public Function CopyMemoryUpSideDown(ByVal lpDest As Integer, ByVal lpSrc As Integer, ByVal length As Integer, ByVal height As Integer) As Integer
        Dim src = GdiHandles.PointerFromHandle(lpSrc), dest = GdiHandles.PointerFromHandle(lpDest)
        Dim row(length - 1) As Byte
        For y As Integer = 0 To height - 1
            Runtime.InteropServices.Marshal.Copy(New IntPtr(src.ToInt64() + CLng(y) * length), row, 0, length)
            Runtime.InteropServices.Marshal.Copy(row, 0, New IntPtr(dest.ToInt64() + CLng(height - 1 - y) * length), length)
        Next
        Return 1
    End Function

    ' mDrawPicture.vb:274 — returns 0 on success.
    Public Function GetTiffPicInfo(ByVal FileName As String, ByRef Info As PictureInfo, ByVal page As Integer) As Integer
        Try
            Using img As New MagickImage()
                img.Ping(FileName)
                Dim d As Density = img.Density.ChangeUnits(DensityUnit.PixelsPerInch)
                Info.width = CInt(img.Width)
                Info.height = CInt(img.Height)
                Info.x_dencity = CShort(Math.Round(d.X))
                Info.y_dencity = CShort(Math.Round(d.Y))
                Info.colorDepth = CShort(img.Depth * img.ChannelCount)
            End Using
            Return 0
        Catch
            Return -1
        End Try
    End Function

    ' The bitmap turned or flipped by Magick.NET (libgdiplus's RotateFlip is not safe beside it).
    Private Function Transformed(ByVal bmp As Bitmap, ByVal how As Action(Of MagickImage)) As Bitmap
        Using img As MagickImage = ImagingCommon.ToMagick(bmp)
            img.BackgroundColor = MagickColors.White
            how(img)
            Return ImagingCommon.ToBitmap(img)
        End Using
    End Function

    ' In place: returns the same handle, or 0 when it is no bitmap.
    Private Function FlipInPlace(ByVal hBitmap As Integer, ByVal how As Action(Of MagickImage), ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return 0
        Using flipped As Bitmap = Transformed(bmp, how), g As Graphics = Graphics.FromImage(bmp)
            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            g.DrawImage(flipped, 0, 0, bmp.Width, bmp.Height)
        End Using
        iWidth = bmp.Width
        iHeight = bmp.Height
        Return hBitmap
    End Function

    ' A new bitmap turned clockwise by the angle (corners white); the caller deletes the old one.
    Private Function Turned(ByVal hBitmap As Integer, ByVal angle As Single, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return 0
        Dim result As Bitmap = Transformed(bmp, Sub(img) img.Rotate(angle))
        iWidth = result.Width
        iHeight = result.Height
        Return GdiHandles.AddHandle(result)
    End Function

    ' mDrawPicture.vb:275
    Public Function FlipHorizontal(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return FlipInPlace(hBitmap, Sub(img) img.Flop(), iWidth, iHight)
    End Function

    ' mDrawPicture.vb:276
    Public Function FlipVertical(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return FlipInPlace(hBitmap, Sub(img) img.Flip(), iWidth, iHight)
    End Function

    ' mDrawPicture.vb:277
    Public Function Rotate90(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Return Turned(hBitmap, 90, iWidth, iHeight)
    End Function

    ' mDrawPicture.vb:278
    Public Function Rotate180(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Return Turned(hBitmap, 180, iWidth, iHeight)
    End Function

    ' mDrawPicture.vb:279
    Public Function Rotate270(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Return Turned(hBitmap, 270, iWidth, iHeight)
    End Function

    ' mDrawPicture.vb:280
    Public Function RotateAnyAngleEx(ByVal hBitmap As Integer, ByVal dAngle As Single, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return Turned(hBitmap, dAngle, iWidth, iHight)
    End Function
End Module
