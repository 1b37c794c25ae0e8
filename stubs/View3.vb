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
        Dim row(length - 1) As Byte
        For y As Integer = 0 To height - 1
            Runtime.InteropServices.Marshal.Copy(New IntPtr(CLng(lpSrc) + CLng(y) * length), row, 0, length)
            Runtime.InteropServices.Marshal.Copy(row, 0, New IntPtr(CLng(lpDest) + CLng(height - 1 - y) * length), length)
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

    ' In place: returns the same handle, or 0 when it is no bitmap.
    Private Function FlipInPlace(ByVal hBitmap As Integer, ByVal how As RotateFlipType, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return 0
        bmp.RotateFlip(how)
        iWidth = bmp.Width
        iHeight = bmp.Height
        Return hBitmap
    End Function

    ' A new, turned bitmap (clockwise by the angle); the caller deletes the old one.
    Private Function Turned(ByVal hBitmap As Integer, ByVal angle As Single, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return 0
        Dim a As Single = ((angle Mod 360) + 360) Mod 360
        Dim result As Bitmap
        If a Mod 90 = 0 Then
            result = bmp.Clone(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.PixelFormat.Format24bppRgb)
            result.RotateFlip(CType(CInt(a) \ 90, RotateFlipType))
        Else
            Dim r As Double = a * Math.PI / 180
            Dim w As Integer = CInt(Math.Ceiling(Math.Abs(bmp.Width * Math.Cos(r)) + Math.Abs(bmp.Height * Math.Sin(r))))
            Dim h As Integer = CInt(Math.Ceiling(Math.Abs(bmp.Width * Math.Sin(r)) + Math.Abs(bmp.Height * Math.Cos(r))))
            result = New Bitmap(w, h, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(result)
                g.Clear(Color.White)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.TranslateTransform(w / 2.0F, h / 2.0F)
                g.RotateTransform(a)
                g.DrawImage(bmp, -bmp.Width / 2.0F, -bmp.Height / 2.0F, bmp.Width, bmp.Height)
            End Using
        End If
        result.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
        iWidth = result.Width
        iHeight = result.Height
        Return GdiHandles.AddHandle(result)
    End Function

    ' mDrawPicture.vb:275
    Public Function FlipHorizontal(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return FlipInPlace(hBitmap, RotateFlipType.RotateNoneFlipX, iWidth, iHight)
    End Function

    ' mDrawPicture.vb:276
    Public Function FlipVertical(ByVal hBitmap As Integer, ByRef iWidth As Integer, ByRef iHight As Integer) As Integer
        Return FlipInPlace(hBitmap, RotateFlipType.RotateNoneFlipY, iWidth, iHight)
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

    ' mDrawPicture.vb:286 (no caller)
    Public Function SetTreeViewlParamAndImage(ByVal hWnd As Integer, ByVal hParent As Integer, ByRef hChild As Integer, ByVal pidlfq As IntPtr, ByVal pidlrel As IntPtr, ByVal FlaglParam As Boolean, ByVal FlagImage As Boolean) As Integer
        Return 0
    End Function
End Module
