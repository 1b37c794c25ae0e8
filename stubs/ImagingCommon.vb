' Shared helpers of the stand-ins for the vendor imaging DLLs (View2.dll, View3.dll, albumtif.dll):
' bitmaps between Magick.NET and System.Drawing, the Exif block of a JPEG read and rewritten in place
' (the picture data is copied untouched), the Exif text in the "title : value" lines the callers
' parse, and memory below 2 GB for the addresses the program keeps in Integer.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ImageMagick

''' <summary>
''' Moves pictures between handle-table bitmaps, Magick.NET images and 24-bit System.Drawing
''' bitmaps, and works on a JPEG's Exif APP1 segment straight from the file bytes: RawExifBlock
''' takes the segment out, ExifThumbnailBytes finds the IFD1 thumbnail in it, AppendExifThumbnail
''' adds one, and WriteExifBlock splices the block back in before the first segment that is not
''' APP0. ExifText runs the camera and GPS tag tables through AddLines, in table order.
''' LoadMagickNative does its work only on its first call, guarded by a flag. LowAlloc hands out
''' pieces of one 1 MB mapping and starts again at its beginning when a request would run past the
''' end, so it overwrites memory it gave out earlier.
''' </summary>
Friend Module ImagingCommon

    Friend Function BitmapOf(ByVal hBitmap As Integer) As Bitmap
        Return TryCast(GdiHandles.GetHandleObject(hBitmap), Bitmap)
    End Function

    ''' <summary>A 24-bit copy of bmp.</summary>
    Friend Function Copy24(ByVal bmp As Image) As Bitmap
        Dim copy As New Bitmap(bmp.Width, bmp.Height, Imaging.PixelFormat.Format24bppRgb)
        If bmp.HorizontalResolution > 0 AndAlso bmp.VerticalResolution > 0 Then copy.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution)
        Using g As Graphics = Graphics.FromImage(copy)
            g.DrawImageUnscaled(bmp, 0, 0)
        End Using
        Return copy
    End Function

    Friend Function ToBitmap(ByVal img As IMagickImage(Of Byte)) As Bitmap
        Dim w As Integer = CInt(img.Width), h As Integer = CInt(img.Height)
        Dim px As Byte() = img.GetPixels().ToByteArray(PixelMapping.BGR)
        Dim bmp As New Bitmap(w, h, Imaging.PixelFormat.Format24bppRgb)
        Dim bd = bmp.LockBits(New Rectangle(0, 0, w, h), Imaging.ImageLockMode.WriteOnly, bmp.PixelFormat)
        For y As Integer = 0 To h - 1
            Marshal.Copy(px, y * w * 3, bd.Scan0 + y * bd.Stride, w * 3)
        Next
        bmp.UnlockBits(bd)
        Dim dpi As Double = img.Density.ChangeUnits(DensityUnit.PixelsPerInch).X
        If dpi > 0 Then bmp.SetResolution(CSng(dpi), CSng(dpi))
        Return bmp
    End Function

    Friend Function ToMagick(ByVal bmp As Bitmap) As MagickImage
        Using ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Bmp)
            ms.Position = 0
            Dim img As New MagickImage(ms)
            img.Alpha(AlphaOption.Off)
            Return img
        End Using
    End Function

    ''' <summary>Decodes and, with a box, shrinks to fit it (JPEG decodes at a reduced scale).</summary>
    Friend Function ReadImage(ByVal file As String, ByVal boxW As Integer, ByVal boxH As Integer) As MagickImage
        Dim img As New MagickImage()
        If boxW > 0 AndAlso boxH > 0 Then img.Settings.SetDefine(MagickFormat.Jpeg, "size", boxW & "x" & boxH)
        img.Read(file)
        If boxW > 0 AndAlso boxH > 0 Then img.Resize(New MagickGeometry(CUInt(boxW), CUInt(boxH)) With {.Greater = True})
        Return img
    End Function

    Friend Function ReadExif(ByVal file As String) As IExifProfile
        Using img As New MagickImage()
            img.Ping(file)
            Return img.GetExifProfile()
        End Using
    End Function

    Friend Function ExifOrientation(ByVal exif As IExifProfile) As Integer
        If exif Is Nothing Then Return 1
        Dim v = exif.GetValue(ExifTag.Orientation)
        If v Is Nothing Then Return 1
        Return CInt(v.Value)
    End Function

    ''' <summary>Writes src to dest with its Exif block replaced by exifData ("Exif\0\0" + TIFF), or
    ''' dropped when exifData is Nothing. The other segments and the picture data are kept byte for byte.</summary>
    Friend Sub WriteExifBlock(ByVal src As String, ByVal dest As String, ByVal exifData As Byte())
        Dim data As Byte() = File.ReadAllBytes(src)
        If data.Length < 4 OrElse data(0) <> &HFF OrElse data(1) <> &HD8 Then Throw New InvalidDataException(src)
        Dim ms As New MemoryStream
        ms.Write(data, 0, 2)
        Dim pos As Integer = 2, inserted As Boolean = (exifData Is Nothing)
        Do While pos + 4 <= data.Length AndAlso data(pos) = &HFF AndAlso data(pos + 1) <> &HDA
            Dim marker As Byte = data(pos + 1)
            Dim length As Integer = data(pos + 2) * 256 + data(pos + 3)
            If Not inserted AndAlso marker <> &HE0 Then
                WriteApp1(ms, exifData)
                inserted = True
            End If
            If Not (marker = &HE1 AndAlso length >= 6 AndAlso Text.Encoding.ASCII.GetString(data, pos + 4, 4) = "Exif") Then
                ms.Write(data, pos, length + 2)
            End If
            pos += length + 2
        Loop
        If Not inserted Then WriteApp1(ms, exifData)
        ms.Write(data, pos, data.Length - pos)
        File.WriteAllBytes(dest, ms.ToArray())
    End Sub

    Private Sub WriteApp1(ByVal ms As MemoryStream, ByVal exifData As Byte())
        Dim length As Integer = exifData.Length + 2
        ms.Write(New Byte() {&HFF, &HE1, CByte(length \ 256), CByte(length Mod 256)}, 0, 4)
        ms.Write(exifData, 0, exifData.Length)
    End Sub

    ''' <summary>The raw Exif block of a JPEG ("Exif\0\0" + TIFF), or Nothing.</summary>
    Friend Function RawExifBlock(ByVal file As String) As Byte()
        Dim data As Byte() = IO.File.ReadAllBytes(file)
        Dim pos As Integer = 2
        Do While pos + 4 <= data.Length AndAlso data(pos) = &HFF AndAlso data(pos + 1) <> &HDA
            Dim length As Integer = data(pos + 2) * 256 + data(pos + 3)
            If data(pos + 1) = &HE1 AndAlso length >= 14 AndAlso Text.Encoding.ASCII.GetString(data, pos + 4, 4) = "Exif" Then
                Dim block(length - 3) As Byte
                Array.Copy(data, pos + 4, block, 0, block.Length)
                Return block
            End If
            pos += length + 2
        Loop
        Return Nothing
    End Function

    Private Function TiffInt(ByVal b As Byte(), ByVal at As Integer, ByVal size As Integer) As Integer
        Dim little As Boolean = (b(6) = &H49)
        Dim v As Integer = 0
        For i As Integer = 0 To size - 1
            v = v Or (CInt(b(at + If(little, i, size - 1 - i))) << (8 * i))
        Next
        Return v
    End Function

    ''' <summary>The JPEG thumbnail of the Exif block (IFD1), or Nothing.</summary>
    Friend Function ExifThumbnailBytes(ByVal block As Byte()) As Byte()
        If block Is Nothing OrElse block.Length < 14 Then Return Nothing
        Try
            Dim ifd0 As Integer = 6 + TiffInt(block, 10, 4)
            Dim ifd1 As Integer = TiffInt(block, ifd0 + 2 + TiffInt(block, ifd0, 2) * 12, 4)
            If ifd1 = 0 Then Return Nothing
            ifd1 += 6
            Dim offset As Integer = 0, length As Integer = 0
            For i As Integer = 0 To TiffInt(block, ifd1, 2) - 1
                Dim e As Integer = ifd1 + 2 + i * 12
                If TiffInt(block, e, 2) = &H201 Then offset = TiffInt(block, e + 8, 4)
                If TiffInt(block, e, 2) = &H202 Then length = TiffInt(block, e + 8, 4)
            Next
            If offset = 0 OrElse length = 0 OrElse 6 + offset + length > block.Length Then Return Nothing
            Dim thumb(length - 1) As Byte
            Array.Copy(block, 6 + offset, thumb, 0, length)
            Return thumb
        Catch ex As IndexOutOfRangeException
            Return Nothing
        End Try
    End Function

    ''' <summary>Appends IFD1 with the JPEG thumbnail to an Exif block written by Magick.NET (little
    ''' endian, no IFD1 of its own).</summary>
    Friend Function AppendExifThumbnail(ByVal block As Byte(), ByVal thumb As Byte()) As Byte()
        Dim ifd0 As Integer = 6 + TiffInt(block, 10, 4)
        Dim nextAt As Integer = ifd0 + 2 + TiffInt(block, ifd0, 2) * 12
        Dim ifd1 As Integer = (block.Length - 6 + 1) And Not 1
        Dim out(6 + ifd1 + 42 + thumb.Length - 1) As Byte
        Array.Copy(block, out, block.Length)
        BitConverter.GetBytes(ifd1).CopyTo(out, nextAt)
        Dim p As Integer = 6 + ifd1
        BitConverter.GetBytes(CShort(3)).CopyTo(out, p)
        Dim entries As Integer()() = {New Integer() {&H103, 3, 6}, New Integer() {&H201, 4, ifd1 + 42}, New Integer() {&H202, 4, thumb.Length}}
        For i As Integer = 0 To 2
            BitConverter.GetBytes(CShort(entries(i)(0))).CopyTo(out, p + 2 + i * 12)
            BitConverter.GetBytes(CShort(entries(i)(1))).CopyTo(out, p + 4 + i * 12)
            BitConverter.GetBytes(1).CopyTo(out, p + 6 + i * 12)
            BitConverter.GetBytes(entries(i)(2)).CopyTo(out, p + 10 + i * 12)
        Next
        thumb.CopyTo(out, p + 42)
        Return out
    End Function

    ''' <summary>Hands text back through a ByRef string buffer as the DLL did; returns its length.</summary>
    Friend Function PutText(ByRef buffer As String, ByVal text As String) As Integer
        If buffer IsNot Nothing AndAlso text <> String.Empty Then buffer = text
        Return text.Length
    End Function

#Region "Exif text"
    Private Function Num(ByVal v As Object) As String
        If TypeOf v Is Rational Then Return DirectCast(v, Rational).Numerator & "/" & DirectCast(v, Rational).Denominator
        If TypeOf v Is SignedRational Then Return DirectCast(v, SignedRational).Numerator & "/" & DirectCast(v, SignedRational).Denominator
        If TypeOf v Is Array Then Return String.Join(" ", DirectCast(v, Array).Cast(Of Object).Select(Function(o) Num(o)))
        If TypeOf v Is Number Then Return CUInt(DirectCast(v, Number)).ToString()
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).TrimEnd(ControlChars.NullChar)
    End Function

    Private Function Dbl(ByVal v As Object) As Double
        If TypeOf v Is Rational Then Return DirectCast(v, Rational).ToDouble()
        If TypeOf v Is SignedRational Then Return DirectCast(v, SignedRational).ToDouble()
        Return Convert.ToDouble(v)
    End Function

    Private Function Dms(ByVal v As Object) As String
        Dim r As Rational() = DirectCast(v, Rational())
        Dim d As Double = r(0).ToDouble() + If(r.Length > 1, r(1).ToDouble() / 60, 0) + If(r.Length > 2, r(2).ToDouble() / 3600, 0)
        Dim s As Double = Math.Round(d * 3600, 3), deg As Integer = CInt(Math.Floor(s / 3600)), min As Integer = CInt(Math.Floor((s - deg * 3600) / 60))
        Dim sec As Double = s - deg * 3600 - min * 60
        Return deg & "度" & min & "分" & sec.ToString("0.000", Globalization.CultureInfo.InvariantCulture) & "秒"
    End Function

    Private ReadOnly CameraItems As New List(Of Tuple(Of ExifTag, String, Func(Of Object, String))) From {
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.Make, "メーカー名", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.Model, "機種の名称", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.XResolution, "水平方向の解像度", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.YResolution, "垂直方向の解像度", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.ResolutionUnit, "解像度の単位", Function(v) cExifData.GetResolutionUnit(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.Software, "ソフトウェア名", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.DateTimeOriginal, "原画像の生成日時", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.DateTimeDigitized, "ディジタルデータの生成日時", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.DateTime, "ファイル変更日時", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.Orientation, "画像方向", Function(v) cExifData.GetOrientation(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.ExposureTime, "露出時間", Function(v) Num(v) & "秒"),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.FNumber, "レンズＦ値", Function(v) "F" & Dbl(v).ToString("0.0", Globalization.CultureInfo.InvariantCulture)),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.ISOSpeedRatings, "ISO 感度", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.ExposureBiasValue, "露出補正値", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.ExposureProgram, "露出プログラム", Function(v) cExifData.GetExposureProgram(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.MeteringMode, "測光方式", Function(v) cExifData.GetMeteringMode(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.LightSource, "光源", Function(v) cExifData.GetLightSource(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.Flash, "フラッシュ", Function(v) cExifData.GetFlash(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.FocalLength, "レンズ焦点距離", Function(v) Dbl(v).ToString("0.0", Globalization.CultureInfo.InvariantCulture) & "mm"),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.WhiteBalance, "ホワイトバランス", Function(v) cExifData.GetWhiteBalance(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.PixelXDimension, "実効画像幅", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.PixelYDimension, "実効画像高さ", AddressOf Num)}

    ' The order matters to cGPS: the N/S and E/W lines come before the coordinates, and 撮影方向
    ' (which ends its reading) comes last.
    Private ReadOnly GpsItems As New List(Of Tuple(Of ExifTag, String, Func(Of Object, String))) From {
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSVersionID, "GPSタグのバージョン", Function(v) String.Join(".", DirectCast(v, Byte()))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSLatitudeRef, "緯度の南北", Function(v) cExifData.GetGPSLatitudeRef(Num(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSLatitude, "緯度", AddressOf Dms),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSLongitudeRef, "経度の東西", Function(v) cExifData.GetGPSLongtitudeRef(Num(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSLongitude, "経度", AddressOf Dms),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSAltitudeRef, "高度の基準", Function(v) cExifData.GetGPSAltitudeRef(CInt(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSAltitude, "高度", Function(v) Dbl(v).ToString("0.##", Globalization.CultureInfo.InvariantCulture)),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSMapDatum, "測位に用いた地図データ", AddressOf Num),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSImgDirectionRef, "撮影方向の基準", Function(v) cExifData.GetGPSTrackRef(Num(v))),
        Tuple.Create(Of ExifTag, String, Func(Of Object, String))(ExifTag.GPSImgDirection, "撮影方向", Function(v) Num(v) & "度")}

    Private Sub AddLines(ByVal sb As Text.StringBuilder, ByVal exif As IExifProfile, ByVal items As List(Of Tuple(Of ExifTag, String, Func(Of Object, String))))
        For Each item In items
            Dim v = mDrawPicture.GetExifValue(exif, item.Item1)
            If v Is Nothing OrElse v.GetValue() Is Nothing Then Continue For
            Dim text As String = item.Item3(v.GetValue())
            ' The altitude is shown with its reference in brackets, as frmGPSAddEx reads it.
            If item.Item1 Is ExifTag.GPSAltitude Then
                Dim altRef = exif.GetValue(ExifTag.GPSAltitudeRef)
                text &= "(" & cExifData.GetGPSAltitudeRef(If(altRef Is Nothing, 0, CInt(altRef.Value))) & ")"
            End If
            sb.Append(item.Item2 & " : " & text & vbCrLf)
        Next
    End Sub

    Friend Function HasGps(ByVal exif As IExifProfile) As Boolean
        Return exif IsNot Nothing AndAlso exif.GetValue(ExifTag.GPSLatitude) IsNot Nothing AndAlso exif.GetValue(ExifTag.GPSLongitude) IsNot Nothing
    End Function

    ''' <summary>The Exif as "title : value" lines: with camera the (Exif 撮影情報) and (GPS情報)
    ''' sections for the Exif pane, else the GPS lines alone for cGPS.</summary>
    Friend Function ExifText(ByVal file As String, ByVal camera As Boolean) As String
        Dim exif As IExifProfile = ReadExif(file)
        If exif Is Nothing Then Return String.Empty
        Dim sb As New Text.StringBuilder
        If camera Then
            sb.Append("(Exif 撮影情報)" & vbCrLf)
            AddLines(sb, exif, CameraItems)
        End If
        If HasGps(exif) Then
            If camera Then sb.Append("(GPS情報)" & vbCrLf)
            AddLines(sb, exif, GpsItems)
        End If
        Return sb.ToString()
    End Function
#End Region

#Region "Loading Magick.NET's native part"
    ' Magick.NET's native library carries its own GLib and Fontconfig, which clash with libgdiplus's
    ' in one process. GDI+ is started first, so that its libraries bind to the system's copies; then
    ' the native part is loaded with RTLD_DEEPBIND (and RTLD_LAZY), so that it keeps to its own, and
    ' Magick.NET's later load of the same file gets this one. GDI+ is told where the system's font
    ' configuration is, as Magick.NET's own points elsewhere.
    <DllImport("libdl.so.2")>
    Private Function dlopen(ByVal file As String, ByVal mode As Integer) As IntPtr
    End Function

    Private MagickNativeLoaded As Boolean

    Friend Sub LoadMagickNative()
        If MagickNativeLoaded Then Return
        MagickNativeLoaded = True
        Environment.SetEnvironmentVariable("FONTCONFIG_FILE", "/etc/fonts/fonts.conf")
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            g.DrawString("A", SystemFonts.DefaultFont, Brushes.Black, 0, 0)
        End Using
        Dim arch As String = If(RuntimeInformation.OSArchitecture = Architecture.Arm64, "arm64", "x64")
        Dim file As String = Path.Combine(Path.GetDirectoryName(GetType(MagickImage).Assembly.Location), "Magick.Native-Q8-" & arch & ".dll")
        If IO.File.Exists(file) Then dlopen(file, 1 Or 8)
    End Sub
#End Region

#Region "Memory below 2 GB"
    ' The program keeps addresses in Integer; on 64-bit Linux only a mapping asked for below 2 GB fits.
    <DllImport("libc", SetLastError:=True)>
    Private Function mmap(ByVal addr As IntPtr, ByVal length As IntPtr, ByVal prot As Integer, ByVal flags As Integer, ByVal fd As Integer, ByVal offset As IntPtr) As IntPtr
    End Function

    Private Const ArenaSize As Integer = 1 << 20
    Private ArenaBase As Long
    Private ArenaNext As Integer

    ''' <summary>size bytes of zeroed memory whose address fits an Integer. The arena is a ring, so the
    ''' memory is meant for the short while a caller reads it.</summary>
    Friend Function LowAlloc(ByVal size As Integer) As Integer
        SyncLock CameraItems
            If ArenaBase = 0 Then
                ' PROT_READ|PROT_WRITE, MAP_PRIVATE|MAP_ANONYMOUS|MAP_32BIT
                Dim p As IntPtr = mmap(IntPtr.Zero, New IntPtr(ArenaSize), 3, &H2 Or &H20 Or &H40, -1, IntPtr.Zero)
                If p.ToInt64() = -1 OrElse p.ToInt64() > Integer.MaxValue - ArenaSize Then Throw New OutOfMemoryException("no memory below 2 GB")
                ArenaBase = p.ToInt64()
            End If
            size = (size + 15) And Not 15
            If ArenaNext + size > ArenaSize Then ArenaNext = 0
            Dim at As Integer = CInt(ArenaBase + ArenaNext)
            ArenaNext += size
            Marshal.Copy(New Byte(size - 1) {}, 0, New IntPtr(at), size)
            Return at
        End SyncLock
    End Function

    Friend Function LowAnsiString(ByVal text As String) As Integer
        Dim bytes As Byte() = System.Text.Encoding.GetEncoding(932).GetBytes(text & ControlChars.NullChar)
        Dim p As Integer = LowAlloc(bytes.Length)
        Marshal.Copy(bytes, 0, New IntPtr(p), bytes.Length)
        Return p
    End Function
#End Region

End Module
