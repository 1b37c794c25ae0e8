' Stand-in for View2.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' JPEG decoding, the Exif text and the Exif edits go through Magick.NET (ImagingCommon.vb); the
' thumbnail cache ("catalog", .phm) is a file of this stand-in's own: a header (marker, folder, cell
' width and height) followed by one record per photo (name, size, bit depth, date, bytes, PNG).
Imports System.IO
Imports ImageMagick

Partial Module mDrawPicture

    ' mDrawPicture.vb:207
    Public Function IsIDOKEIDOInfoExists(ByVal FileSTR As String) As Integer
        Return HasExifGPSInfo(FileSTR)
    End Function

    ' mDrawPicture.vb:208
    Public Function GetGPSIDOKEIDO(ByVal lpFileName As String, ByRef strIDOKEIDO As String) As Integer
        Try
            If Not ImagingCommon.HasGps(ImagingCommon.ReadExif(lpFileName)) Then Return 0
            Return ImagingCommon.PutText(strIDOKEIDO, ImagingCommon.ExifText(lpFileName, False))
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:213
    Public Function JPGPictureDraw(ByVal FileSTR As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal flags As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer, ByRef Orientation As Integer) As Integer
        Try
            Using info As New MagickImage()
                info.Ping(FileSTR)
                bW = CInt(info.Width)
                bH = CInt(info.Height)
                bitCount = If(info.ColorSpace = ColorSpace.Gray, 8, 24)
                Orientation = ImagingCommon.ExifOrientation(info.GetExifProfile())
            End Using
            ' The bitmap is rotated by its orientation afterwards, so a quarter turn fits the box turned.
            If Orientation >= 5 Then Swap(PicW, PicH)
            Dim img As MagickImage = Nothing
            ' flags: take the Exif thumbnail when it is at least as big as the box.
            If flags <> 0 AndAlso PicW > 0 AndAlso PicH > 0 Then
                Dim thumb As Byte() = ImagingCommon.ExifThumbnailBytes(ImagingCommon.RawExifBlock(FileSTR))
                If thumb IsNot Nothing Then
                    img = New MagickImage(thumb)
                    If img.Width < PicW AndAlso img.Height < PicH Then
                        img.Dispose()
                        img = Nothing
                    Else
                        img.Resize(New MagickGeometry(CUInt(PicW), CUInt(PicH)) With {.Greater = True})
                    End If
                End If
            End If
            If img Is Nothing Then img = ImagingCommon.ReadImage(FileSTR, PicW, PicH)
            Using img
                hBitmap = GdiHandles.AddHandle(ImagingCommon.ToBitmap(img))
            End Using
            Return 0
        Catch
            hBitmap = 0
            Return -1
        End Try
    End Function

    ' mDrawPicture.vb:214
    Public Function GetTimeInfo(ByVal FileSTR As String, ByRef strTimeInfo As String) As Integer
        Try
            Dim exif As IExifProfile = ImagingCommon.ReadExif(FileSTR)
            If exif Is Nothing Then Return 0
            For Each tag As ExifTag(Of String) In {ExifTag.DateTimeOriginal, ExifTag.DateTimeDigitized, ExifTag.DateTime}
                Dim v = exif.GetValue(tag)
                If v IsNot Nothing AndAlso v.Value <> String.Empty Then Return ImagingCommon.PutText(strTimeInfo, v.Value.TrimEnd(ControlChars.NullChar))
            Next
        Catch
        End Try
        Return 0
    End Function

    ' mDrawPicture.vb:218 — the address of a copy of the value, in memory an Integer can hold.
    Public Function PointerOfInteger(ByRef intVal As Integer) As Integer
        Dim p As Integer = ImagingCommon.LowAlloc(4)
        Runtime.InteropServices.Marshal.WriteInt32(New IntPtr(p), intVal)
        Return p
    End Function

    ' mDrawPicture.vb:219 — as above, with room behind the byte for the buffer it starts.
    Public Function PointerOfByte(ByRef intVal As Byte) As Integer
        Dim p As Integer = ImagingCommon.LowAlloc(1024)
        Runtime.InteropServices.Marshal.WriteByte(New IntPtr(p), intVal)
        Return p
    End Function

    ' mDrawPicture.vb:222
    Public Function JPGInfo(ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As PictureInfo) As Integer
        Try
            Using img As New MagickImage()
                img.Ping(FileSTR)
                Info.width = CInt(img.Width)
                Info.height = CInt(img.Height)
                Dim d As Density = img.Density.ChangeUnits(DensityUnit.PixelsPerInch)
                Info.x_dencity = CShort(Math.Round(d.X))
                Info.y_dencity = CShort(Math.Round(d.Y))
                Info.colorDepth = CShort(If(img.ColorSpace = ColorSpace.Gray, 8, 24))
                Info.quality = CShort(img.Quality)
            End Using
            Return 0
        Catch
            Return -1
        End Try
    End Function

    ' mDrawPicture.vb:235
    Public Function GetExifInfo(ByVal FileSTR As String, ByRef strExif As String) As Integer
        Try
            Return ImagingCommon.PutText(strExif, ImagingCommon.ExifText(FileSTR, True))
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:236
    Public Function GetJPEGFileInfo(ByVal FileSTR As String, ByRef strJPEGFile As String) As Integer
        Try
            Dim sb As New Text.StringBuilder("(JPEGファイル情報)" & vbCrLf)
            Using img As New MagickImage()
                img.Ping(FileSTR)
                Dim d As Density = img.Density.ChangeUnits(DensityUnit.PixelsPerInch)
                sb.Append("画像サイズ : " & img.Width & " × " & img.Height & vbCrLf)
                sb.Append("色数 : " & If(img.ColorSpace = ColorSpace.Gray, 8, 24) & "bit" & vbCrLf)
                sb.Append("解像度 : " & Math.Round(d.X) & " × " & Math.Round(d.Y) & " dpi" & vbCrLf)
                sb.Append("画質 : " & img.Quality & vbCrLf)
            End Using
            sb.Append("ファイルサイズ : " & New FileInfo(FileSTR).Length.ToString("#,0") & " バイト" & vbCrLf)
            Return ImagingCommon.PutText(strJPEGFile, sb.ToString())
        Catch
            Return 0
        End Try
    End Function

#Region "Catalog"
    Private Class CatalogEntry
        Public Name As String, Width As Integer, Height As Integer, BitCount As Integer
        Public DateText As String, Size As Integer, Png As Byte()
    End Class

    Private Class CatalogFile
        Public Folder As String, ThumbW As Integer, ThumbH As Integer
        Public Entries As New List(Of CatalogEntry)
    End Class

    Private Const CatalogMarker As String = "Sky-eye thumbnail catalog 1"
    ' The catalog that ReadOpenCatalogFile opened, by file name (the last record of a name wins).
    Private OpenCatalog As Dictionary(Of String, CatalogEntry)
    Private OpenCatalogFolder As String

    Private Function ReadCatalog(ByVal path As String) As CatalogFile
        Using r As New BinaryReader(File.OpenRead(path))
            If r.ReadString() <> CatalogMarker Then Throw New InvalidDataException(path)
            Dim c As New CatalogFile With {.Folder = r.ReadString(), .ThumbW = r.ReadInt32(), .ThumbH = r.ReadInt32()}
            Do While r.BaseStream.Position < r.BaseStream.Length
                Dim e As New CatalogEntry With {.Name = r.ReadString(), .Width = r.ReadInt32(), .Height = r.ReadInt32(), .BitCount = r.ReadInt32(), .DateText = r.ReadString(), .Size = r.ReadInt32()}
                e.Png = r.ReadBytes(r.ReadInt32())
                c.Entries.RemoveAll(Function(x) x.Name = e.Name)
                c.Entries.Add(e)
            Loop
            Return c
        End Using
    End Function

    Private Sub WriteCatalogHeader(ByVal w As BinaryWriter, ByVal folder As String, ByVal thumbW As Integer, ByVal thumbH As Integer)
        w.Write(CatalogMarker) : w.Write(folder) : w.Write(thumbW) : w.Write(thumbH)
    End Sub

    Private Sub WriteCatalogEntry(ByVal w As BinaryWriter, ByVal e As CatalogEntry)
        w.Write(e.Name) : w.Write(e.Width) : w.Write(e.Height) : w.Write(e.BitCount) : w.Write(e.DateText) : w.Write(e.Size)
        w.Write(e.Png.Length) : w.Write(e.Png)
    End Sub

    Private Sub WriteCatalog(ByVal path As String, ByVal c As CatalogFile)
        Using w As New BinaryWriter(File.Create(path))
            WriteCatalogHeader(w, c.Folder, c.ThumbW, c.ThumbH)
            For Each e In c.Entries : WriteCatalogEntry(w, e) : Next
        End Using
    End Sub

    Private Function FileDate(ByVal path As String) As String
        Return File.GetLastWriteTime(path).ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    ' A record of the thumbnail hBitmap for the photo folder & name, with the photo's date and size.
    Private Function MakeCatalogEntry(ByVal folder As String, ByVal name As String, ByVal hBitmap As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As CatalogEntry
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return Nothing
        Dim photo As String = Path.Combine(folder, name)
        Dim e As New CatalogEntry With {.Name = name, .Width = bW, .Height = bH, .BitCount = bitCount, .DateText = String.Empty}
        If File.Exists(photo) Then
            e.DateText = FileDate(photo)
            e.Size = CInt(Math.Min(New FileInfo(photo).Length, Integer.MaxValue))
        End If
        Using ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Png)
            e.Png = ms.ToArray()
        End Using
        Return e
    End Function

    Private Class CatalogWriter
        Public Folder As String, Writer As BinaryWriter
    End Class

    ' mDrawPicture.vb:239
    Public Function ReadOpenCatalogFile(ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
        Try
            Dim c As CatalogFile = ReadCatalog(lpFileName)
            If c.Folder.TrimEnd("\"c, "/"c) <> lpFolderPath.TrimEnd("\"c, "/"c) Then Return 0
            OpenCatalog = c.Entries.ToDictionary(Function(e) e.Name)
            OpenCatalogFolder = c.Folder
            Return 1
        Catch
            OpenCatalog = Nothing
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:240
    Public Function CatalogFileUnMap() As Integer
        OpenCatalog = Nothing
        Return 1
    End Function

    ' mDrawPicture.vb:241 — 1 with the thumbnail, -1 when the photo has no record or changed since.
    Public Function GetCatalogThumbNail(ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef biCount As Integer) As Integer
        If OpenCatalog Is Nothing Then Return 0
        Dim e As CatalogEntry = Nothing
        If Not OpenCatalog.TryGetValue(lpFileName, e) Then Return -1
        Dim photo As String = Path.Combine(OpenCatalogFolder, lpFileName)
        If File.Exists(photo) AndAlso (e.DateText <> FileDate(photo) OrElse e.Size <> New FileInfo(photo).Length) Then Return -1
        Using ms As New MemoryStream(e.Png), b As New Bitmap(ms)
            hBitmap = GdiHandles.AddHandle(ImagingCommon.Copy24(b))
        End Using
        bW = e.Width
        bH = e.Height
        biCount = e.BitCount
        Return 1
    End Function

    ' mDrawPicture.vb:242
    Public Function DeleteCatalogThumbNail(ByVal lpFileName As String, ByVal CatalogFilePath As String) As Integer
        Try
            Dim c As CatalogFile = ReadCatalog(CatalogFilePath)
            If c.Entries.RemoveAll(Function(e) e.Name = lpFileName) = 0 Then Return 0
            WriteCatalog(CatalogFilePath, c)
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:244 — calls back once per record with the name and date as ANSI strings.
    Public Function GetCatalogInfo(ByVal buf As String, ByVal lpCatalogCallback As CatalogCallBackDelegate) As Integer
        Dim c As CatalogFile
        Try
            c = ReadCatalog(buf)
        Catch
            Return 0
        End Try
        For Each e In c.Entries
            lpCatalogCallback(ImagingCommon.LowAnsiString(e.Name), e.Width, e.Height, e.BitCount, ImagingCommon.LowAnsiString(e.DateText), e.Size)
        Next
        Return 1
    End Function

    ' mDrawPicture.vb:250 — drops the records of photos no longer in the folder; returns how many.
    Public Function CatalogFileReWrite(ByVal CatalogFilePath As String, ByVal strFolderPath As String) As Integer
        Try
            Dim c As CatalogFile = ReadCatalog(CatalogFilePath)
            Dim removed As Integer = c.Entries.RemoveAll(Function(e) Not File.Exists(Path.Combine(strFolderPath, e.Name)))
            If removed > 0 Then WriteCatalog(CatalogFilePath, c)
            Return removed
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:251
    Public Function GetCatalogThumbInfo(ByVal CatalogFilePath As String, ByRef ThumbNum As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
        Try
            Dim c As CatalogFile = ReadCatalog(CatalogFilePath)
            ThumbNum = c.Entries.Count
            bW = c.ThumbW
            bH = c.ThumbH
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:252
    Public Function SaveThumbnail(ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
        Dim cw As CatalogWriter = TryCast(GdiHandles.GetHandleObject(Handle), CatalogWriter)
        If cw Is Nothing Then Return 0
        Dim e As CatalogEntry = MakeCatalogEntry(cw.Folder, pszFileName, hBitmap, bitCount, bW, bH)
        If e Is Nothing Then Return 0
        WriteCatalogEntry(cw.Writer, e)
        Return 1
    End Function

    ' mDrawPicture.vb:253
    Public Function WriteOpenCatalogFile(ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByRef Handle As Integer) As Integer
        Try
            Dim cw As New CatalogWriter With {.Folder = pszFileName, .Writer = New BinaryWriter(File.Create(pszSaveFileName))}
            WriteCatalogHeader(cw.Writer, pszFileName, iWidth, iHeight)
            Handle = GdiHandles.AddHandle(cw)
            Return 1
        Catch
            Handle = 0
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:254
    Public Function WriteCloseCatalogFile(ByVal Handle As Integer) As Integer
        Dim cw As CatalogWriter = TryCast(GdiHandles.RemoveHandle(Handle), CatalogWriter)
        If cw Is Nothing Then Return 0
        cw.Writer.Close()
        Return 1
    End Function

    ' mDrawPicture.vb:255
    Public Function SaveForAppendThumbnail(ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer
        Try
            Dim e As CatalogEntry = MakeCatalogEntry(pmstrPath, pszFileName, hBitmap, bitCount, bW, bH)
            If e Is Nothing Then Return 0
            Dim isNew As Boolean = Not File.Exists(CatalogFilePath)
            Using w As New BinaryWriter(New FileStream(CatalogFilePath, FileMode.Append))
                If isNew Then WriteCatalogHeader(w, pmstrPath, PicW, PicH)
                WriteCatalogEntry(w, e)
            End Using
            Return 1
        Catch
            Return 0
        End Try
    End Function
#End Region

    ' mDrawPicture.vb:258 — writes the bitmap as JPEG; with FlagSaveExif(WithoutEdit) the Exif of
    ' pszCopyFileName goes along (edited: upright orientation and the new size), with FlagThumbnail a
    ' thumbnail of the bitmap in it. Returns 1 on success.
    Public Function SaveBmpAsJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal pszCopyFileName As String, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean, ByVal FlagSaveExif As Boolean, ByVal FlagThumbnail As Boolean, ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal Progression As Integer) As Integer
        Try
            If SaveJpegFile(pszFileName, hBitmap, ResX, ResY, Quality, SubSampling, Progression) = 0 Then Return 0
            If (FlagSaveExif Or FlagSaveExifWithoutEdit) AndAlso pszCopyFileName <> String.Empty AndAlso File.Exists(pszCopyFileName) Then
                Dim exif As IExifProfile = ImagingCommon.ReadExif(pszCopyFileName)
                If exif IsNot Nothing Then
                    Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
                    If Not FlagSaveExifWithoutEdit Then
                        exif.SetValue(ExifTag.Orientation, CUShort(1))
                        exif.SetValue(ExifTag.PixelXDimension, New Number(CUInt(bmp.Width)))
                        exif.SetValue(ExifTag.PixelYDimension, New Number(CUInt(bmp.Height)))
                    End If
                    exif.RemoveThumbnail()
                    Dim block As Byte() = exif.ToByteArray()
                    If FlagThumbnail Then
                        Using t As MagickImage = ImagingCommon.ToMagick(bmp)
                            t.Thumbnail(160UI, 120UI)
                            t.Quality = 75
                            block = ImagingCommon.AppendExifThumbnail(block, t.ToByteArray(MagickFormat.Jpeg))
                        End Using
                    End If
                    ImagingCommon.WriteExifBlock(pszFileName, pszFileName, block)
                End If
            End If
            Return 1
        Catch
            Return 0
        End Try
    End Function

    Private Function SaveJpegFile(ByVal path As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal Progression As Integer) As Integer
        Dim bmp As Bitmap = ImagingCommon.BitmapOf(hBitmap)
        If bmp Is Nothing Then Return 0
        Using img As MagickImage = ImagingCommon.ToMagick(bmp)
            If Quality > 0 Then img.Quality = CUInt(Quality)
            img.Settings.SetDefine(MagickFormat.Jpeg, "sampling-factor", {"2x2", "2x1", "1x1"}(SubSampling))
            If Progression <> 0 Then img.Settings.Interlace = Interlace.Jpeg
            If ResX > 0 Then img.Density = New Density(ResX, If(ResY > 0, ResY, ResX), DensityUnit.PixelsPerInch)
            img.Write(path, MagickFormat.Jpeg)
        End Using
        Return 1
    End Function

    ' mDrawPicture.vb:262
    Public Function IsExifThumbnailExist(ByVal FileSTR As String) As Boolean
        Try
            Return ImagingCommon.ExifThumbnailBytes(ImagingCommon.RawExifBlock(FileSTR)) IsNot Nothing
        Catch
            Return False
        End Try
    End Function

    ' mDrawPicture.vb:263
    Public Function AddExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String, ByVal ThumbnailFileSTR As String) As Boolean
        Try
            Dim exif As IExifProfile = If(ImagingCommon.ReadExif(SrcFileSTR), New ExifProfile())
            exif.RemoveThumbnail()
            ImagingCommon.WriteExifBlock(SrcFileSTR, DestFileSTR, ImagingCommon.AppendExifThumbnail(exif.ToByteArray(), File.ReadAllBytes(ThumbnailFileSTR)))
            Return True
        Catch
            Return False
        End Try
    End Function

    ' mDrawPicture.vb:264
    Public Function RemoveExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String) As Boolean
        Try
            Dim exif As IExifProfile = ImagingCommon.ReadExif(SrcFileSTR)
            If exif Is Nothing Then Return False
            exif.RemoveThumbnail()
            ImagingCommon.WriteExifBlock(SrcFileSTR, DestFileSTR, exif.ToByteArray())
            Return True
        Catch
            Return False
        End Try
    End Function

    ' mDrawPicture.vb:265
    Public Function SaveJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal Quality As Integer, ByVal SubSampling As cPublicVar.EnumSubSampling) As Integer
        Try
            Return SaveJpegFile(pszFileName, hBitmap, ResX, ResX, Quality, SubSampling, 0)
        Catch
            Return 0
        End Try
    End Function

    ' Writes srcFileSTR to outFileSTR with its Exif replaced by exif, keeping the Exif thumbnail.
    Private Function RewriteExif(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByVal exif As IExifProfile) As Integer
        Dim thumb As Byte() = ImagingCommon.ExifThumbnailBytes(ImagingCommon.RawExifBlock(srcFileSTR))
        exif.RemoveThumbnail()
        Dim block As Byte() = exif.ToByteArray()
        If thumb IsNot Nothing Then block = ImagingCommon.AppendExifThumbnail(block, thumb)
        ImagingCommon.WriteExifBlock(srcFileSTR, outFileSTR, block)
        Return 1
    End Function

    ' mDrawPicture.vb:291 — returns 1 on success.
    Public Function AddExifGPS(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByRef gpsdata As cGPS.GPSDATA) As Integer
        Try
            Dim exif As IExifProfile = If(ImagingCommon.ReadExif(srcFileSTR), New ExifProfile())
            Dim R = Function(n As Integer, d As Integer) New Rational(CUInt(Math.Abs(n)), CUInt(If(d = 0, 1, d)), False)
            With gpsdata
                exif.SetValue(ExifTag.GPSVersionID, New Byte() {CByte(.version1), CByte(.version2), CByte(.version3), CByte(.version4)})
                exif.SetValue(ExifTag.GPSLatitudeRef, ChrW(.piLatRef).ToString())
                exif.SetValue(ExifTag.GPSLatitude, {R(.LatDegnum, .LatDegdenom), R(.LatMinnum, .LatMindenom), R(.LatSecnum, .LatSecdenom)})
                exif.SetValue(ExifTag.GPSLongitudeRef, ChrW(.piLonRef).ToString())
                exif.SetValue(ExifTag.GPSLongitude, {R(.LonDegnum, .LonDegdenom), R(.LonMinnum, .LonMindenom), R(.LonSecnum, .LonSecdenom)})
                exif.SetValue(ExifTag.GPSAltitudeRef, CByte(If(.Altitudenum < 0, 1, .piAltitudeRef)))
                exif.SetValue(ExifTag.GPSAltitude, R(.Altitudenum, .Altitudedenom))
                If .piImageDirectionRef <> 0 Then exif.SetValue(ExifTag.GPSImgDirectionRef, ChrW(.piImageDirectionRef).ToString())
                exif.SetValue(ExifTag.GPSImgDirection, R(.ImageDirectionnum, .ImageDirectiondenom))
            End With
            Return RewriteExif(srcFileSTR, outFileSTR, exif)
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:292 — IFD_GPS removes the GPS block; any other IFD type the whole Exif.
    Public Function RemoveExif(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByVal IFDType As cGPS.IFD_TYPE) As Integer
        Try
            Dim exif As IExifProfile = ImagingCommon.ReadExif(srcFileSTR)
            If exif Is Nothing OrElse IFDType <> cGPS.IFD_TYPE.IFD_GPS Then
                ImagingCommon.WriteExifBlock(srcFileSTR, outFileSTR, Nothing)
                Return 1
            End If
            For Each v In exif.Values.Where(Function(x) x.Tag.ToString().StartsWith("GPS")).ToList()
                exif.RemoveValue(v.Tag)
            Next
            Return RewriteExif(srcFileSTR, outFileSTR, exif)
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:293 — the DLL's work buffer; nothing is held here between calls.
    Public Function DeleteExifBuffer() As Boolean
        Return True
    End Function

    ' mDrawPicture.vb:294 — nonzero when the photo has latitude and longitude.
    Public Function HasExifGPSInfo(ByVal FileSTR As String) As Integer
        Try
            Return If(ImagingCommon.HasGps(ImagingCommon.ReadExif(FileSTR)), 1, 0)
        Catch
            Return 0
        End Try
    End Function

    ' mDrawPicture.vb:295
    Public Function SetExifBuffer() As Boolean
        Return True
    End Function
End Module
