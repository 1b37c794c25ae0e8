' Builds the image files that a map or globe view loads from disk: for each geotagged photo it
' writes a large JPEG thumbnail, a small outlined "roll" image and a red-framed "selected" copy,
' plus rotated direction arrows and marker PNGs for the map case. MakeGoogleMapThumbNail and
' MakeGoogleEarthThumbNail prepare and empty a per-user folder, then call MakeMapThumbNail. That
' method loads each photo through GethBitmap, which tries DrawPic and falls back to
' System.Drawing, and records the capture date through GetPictureDate. In map mode it keeps the
' large GDI bitmap handles in cPublicVar.m_GoogleMapBitmapArray until DeleteGoogleMapBitmapArray
' frees them. The loop pumps messages, so emFlagMakeMapThumbNailCompleted or FlagBreak set
' meanwhile can abandon it. The form close handlers free GDI handles and PIDLs and save settings.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Imaging
Imports ImageMagick

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends Sky-eye\Google_Map\images to the roaming application-data folder, adding a separator
    ''' first only when the base path lacks a trailing one; the result itself has no trailing
    ''' separator, which is why callers add one before file names.
    ''' </summary>
    Public Function GetGoogleMapFolderPath() As String
        GetGoogleMapFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If GetGoogleMapFolderPath.Substring(GetGoogleMapFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            GetGoogleMapFolderPath += strPathSeparatorChar
        End If
        GetGoogleMapFolderPath += "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar & "images"
        Return GetGoogleMapFolderPath
    End Function

    ''' <summary>
    ''' Returns False when GPSIdo is empty (GetUbound gives -1) or thumbnail generation stops early;
    ''' any exception is shown in a warning box and also yields False.
    ''' </summary>
    Public Function MakeGoogleMapThumbNail() As Boolean
        Try

            If GetUbound(GPSIdo) = -1 Then Return False

            Dim GoogleMapFolderPath As String = GetGoogleMapFolderPath()
            ' An existing folder is emptied so no images from an earlier set remain; a file that
            ' cannot be deleted is silently left in place.
            If Directory.Exists(GoogleMapFolderPath) = False Then
                Directory.CreateDirectory(GoogleMapFolderPath)
            Else
                Dim files As String() = Directory.GetFiles(GoogleMapFolderPath, "*.*")
                For Each s1 As String In files
                    Try
                        File.Delete(s1)
                    Catch

                    End Try
                Next
            End If

            ' Must be False before the loop: MakeMapThumbNail sets it True only at a normal
            ' finish, and treats a True seen after DoEvents as a request to stop.
            emFlagMakeMapThumbNailCompleted = False

            ' Cleared here and set True only when MakeMapThumbNail abandons its loop because of
            ' the completion flag.
            cPublicVar.m_FlagDoEventsJUMP = False

            If MakeMapThumbNail(GoogleMapFolderPath, cPublicVar.EnumShowKind.MM_Map) = False Then Return False

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes markerimage.png, selectedmarkerimage.png and labelbackcolor.png into MyPath; the
    ''' large-size flag picks the 12 mm icon resources, converted with ToBitmap, otherwise the 8 mm
    ''' resources are used directly as bitmaps. Each image is disposed after saving.
    ''' </summary>
    Public Sub MakeMarkerImageFile(ByVal MyPath As String)
        Dim myImage As Bitmap = Nothing
        Dim myImageSelected As Bitmap = Nothing
        Dim myImageColor As Bitmap = Nothing

        If cPublicVar.m_FlagMarkerLargeSize = True Then
            myImage = My.Resources.mapmarker_green_H12mm.ToBitmap()
        Else
            myImage = My.Resources.mapmarker_green_H08mm
        End If
        If myImage IsNot Nothing Then
            myImage.Save(MyPath & strPathSeparatorChar & "markerimage.png", System.Drawing.Imaging.ImageFormat.Png)
            myImage.Dispose()
        End If

        If cPublicVar.m_FlagMarkerLargeSize = True Then
            myImageSelected = My.Resources.mapmarker_red_H12mm.ToBitmap()
        Else
            myImageSelected = My.Resources.mapmarker_red_H08mm
        End If
        If myImageSelected IsNot Nothing Then
            myImageSelected.Save(MyPath & strPathSeparatorChar & "selectedmarkerimage.png", System.Drawing.Imaging.ImageFormat.Png)
            myImageSelected.Dispose()
        End If

        myImageColor = My.Resources.labelbackcolor

        If myImageColor IsNot Nothing Then
            myImageColor.Save(MyPath & strPathSeparatorChar & "labelbackcolor.png", System.Drawing.Imaging.ImageFormat.Png)
            myImageColor.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Frees every nonzero GDI handle and then drops the array, so MakeMapThumbNail can ReDim it;
    ''' zero entries are slots of photos that were skipped or failed to load.
    ''' </summary>
    Public Sub DeleteGoogleMapBitmapArray()
        Dim i As Integer
        For i = 0 To GetUbound(cPublicVar.m_GoogleMapBitmapArray)
            If cPublicVar.m_GoogleMapBitmapArray(i) <> 0 Then
                DeleteObject(cPublicVar.m_GoogleMapBitmapArray(i))
                cPublicVar.m_GoogleMapBitmapArray(i) = 0
            End If
        Next i

        cPublicVar.m_GoogleMapBitmapArray = Nothing
    End Sub
    ''' <summary>
    ''' Saves selectedimage{N-1}_roll, a copy of the small roll image with a red 3-pixel frame;
    ''' tmphBitmap itself is left untouched and still belongs to the caller, which deletes it
    ''' afterwards.
    ''' </summary>
    Public Sub MakeSelectedThumbNail(tmphBitmap As Integer, strSaveFolderPath As String, N As Integer)

        ' Drawing goes onto a copy so the caller's handle, already saved as the plain roll image,
        ' keeps no frame.
        Dim hBitmap As Integer = CopyhBitmap(tmphBitmap)

        Dim g2 As System.Drawing.Graphics = PicPanel.CreateGraphics()
        Dim w As Integer, h As Integer
        Dim tmphDC As Integer
        Dim hDC As Integer
        Dim hScreenDC As Integer

        Dim bm As BitmapEx

        Dim hNewPen As Integer, hOldPen As Integer
        Dim minPt As Point
        Dim lineDx As Integer
        Dim lineDy As Integer

        lineDx = 1
        lineDy = 1

        ' The screen DC only serves to create a compatible memory DC; it is released again once
        ' drawing is done.
        hScreenDC = GdiHandles.HdcFromGraphics(g2)
        hDC = CreateCompatibleDC(hScreenDC)

        ' Selecting the bitmap into the memory DC makes the pen draw into it; the previous object
        ' is restored before DeleteDC so the bitmap is not left selected in a destroyed DC.
        tmphDC = SelectObject(hDC, hBitmap)
        GetObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), bm)
        w = bm.bmWidth
        h = bm.bmHeight
        hNewPen = CreatePen(PS_SOLID, 3, RGB(255, 0, 0))
        hOldPen = SelectObject(hDC, hNewPen)
        ' With lineDx = lineDy = 1 and a 100 x 80 bitmap the frame runs through (1,1), (98,1),
        ' (98,78) and (1,78), keeping the 3-pixel pen inside the edges.
        MoveToEx(hDC, lineDx, lineDy, minPt)
        LineTo(hDC, w - lineDx * 2, lineDy)
        LineTo(hDC, w - lineDx * 2, h - lineDy * 2)
        LineTo(hDC, lineDx, h - lineDy * 2)
        LineTo(hDC, lineDx, lineDy)
        SelectObject(hDC, hOldPen)
        DeleteObject(hNewPen)
        SelectObject(hDC, tmphDC)
        DeleteDC(hDC)

        GdiHandles.ReleaseHdcOf(g2, hScreenDC)
        g2.Dispose()

        ' Callers already pass a path ending in the separator, so this normally leaves it
        ' unchanged.
        If strSaveFolderPath.Substring(strSaveFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            strSaveFolderPath += strPathSeparatorChar
        End If

        ' Quality 85 with 4:2:2 subsampling matches the other saves; N-1 gives zero-based file
        ' names although GPS indices start at 1.
        SaveBmpAsJpeg(strSaveFolderPath & "selectedimage" & (N - 1).ToString & "_roll" & emrollExt, hBitmap, Nothing, 0, 0, 85, True, False, False, cPublicVar.EnumSubSampling.MM_422, 0)
        DeleteObject(hBitmap)

    End Sub

    ''' <summary>
    ''' Runs one full pass over GPSIdo indices 1 to Ubound and returns True only if no stop
    ''' condition is met; the arrays filled here stay in cPublicVar for later use.
    ''' </summary>
    Private Function MakeMapThumbNail(ByVal MyPath As String, ByVal tmpShowKind As cPublicVar.EnumShowKind) As Boolean

        Dim FlagProgressBarShow As Boolean = False
        Dim i As Integer
        Dim Ubound As Integer
        Dim strFilePath As String
        Dim hBitmap As Integer
        Dim hBitmapNew As Integer
        Dim tmpThumbGoogleEarthSmallSizeEx As Size
        Dim tmpThumbLargeSizeEx As Size
        Dim myImageDirection As Bitmap = Nothing
        Dim myImageDirectionSelected As Bitmap = Nothing
        Dim myImage As Bitmap = Nothing

        Dim drawImage As System.Drawing.Graphics

        ' Handles from a previous pass are released before the array is re-dimensioned, otherwise
        ' they would leak.
        DeleteGoogleMapBitmapArray()

        ' The globe view uses the screen working area as the large size and gets no arrows or
        ' marker files; the map view uses the configured sizes and a 64-pixel arrow canvas whose
        ' offset of 32 is its centre.
        If tmpShowKind = cPublicVar.EnumShowKind.MM_GoogleEarth Then
            tmpThumbGoogleEarthSmallSizeEx = cPublicVar.m_ThumbGoogleEarthSmallSizeEx
            tmpThumbLargeSizeEx = New Size(My.Computer.Screen.WorkingArea.Width, My.Computer.Screen.WorkingArea.Height)
        Else
            tmpThumbGoogleEarthSmallSizeEx = cPublicVar.m_ThumbGoogleMapSmallSizeEx
            tmpThumbLargeSizeEx = New Size(cPublicVar.m_ThumbLargeSizeEx.Width, cPublicVar.m_ThumbLargeSizeEx.Height)

            myImageDirection = My.Resources.撮影方向63_63_輪郭入り_1.ToBitmap()
            myImageDirectionSelected = My.Resources.撮影方向063_63輪郭入り選択写真用.ToBitmap()
            cPublicVar.m_DirectionSize = 64
            cPublicVar.m_DirectionOffset = 32

            MakeMarkerImageFile(MyPath)

        End If

        Ubound = GetUbound(GPSIdo)

        ' Both arrays get Ubound+1 entries; index 0 stays unused because the loop starts at 1.
        ReDim cPublicVar.m_GoogleMapBitmapArray(Ubound)
        ReDim cPublicVar.m_PictureDateArray(Ubound)

        ' The progress window appears only for five or more photos, owned by the map form when
        ' that form is shown.
        If Ubound >= 5 Then
            FlagProgressBarShow = True
        End If

        If FlagProgressBarShow Then
            emProgressBarFrom = ProgressBarFrom.MM_MakeMapThumbNail

            If IsFormShown("frmProgressBar") = False Then
                If IsFormShown("frmGoogleMap") Then
                    frmProgressBar.Show(frmGoogleMap)
                Else
                    frmProgressBar.Show(Me)
                End If
            End If
        End If

        For i = 1 To Ubound

            ' A photo with latitude or longitude of -1 produces no files; its bitmap slot stays 0
            ' and its date Nothing, but it still counts for progress.
            If GPSIdo(i) = -1 Or GPSKeido(i) = -1 Then
                GoTo Next_i
            End If

            ' PicNumStorage maps the GPS index to a position in strMyFile, offset by one; the date
            ' is read before the name is joined with mstrPath.
            strFilePath = strMyFile(PicNumStorage(i) + 1)
            cPublicVar.m_PictureDateArray(i) = GetPictureDate(strFilePath)

            strFilePath = mstrPath & strFilePath

            ' Returns 0 when neither loader can read the file, in which case all image files for
            ' this index are skipped.
            hBitmap = GethBitmap(strFilePath, tmpThumbLargeSizeEx.Width, tmpThumbLargeSizeEx.Height)
            If hBitmap <> 0 Then

                SaveBmpAsJpeg(MyPath & strPathSeparatorChar & "image" & (i - 1).ToString & "_thumb" & emthumbExt, hBitmap, Nothing, 0, 0, 85, True, False, False, cPublicVar.EnumSubSampling.MM_422, 0)

                ' The small image is scaled from the large handle, so it must be made before that
                ' handle is stored or deleted.
                hBitmapNew = GethBitmapEx(hBitmap, tmpThumbGoogleEarthSmallSizeEx.Width, tmpThumbGoogleEarthSmallSizeEx.Height)

                ' In map mode the large handle is kept in the array and freed later by
                ' DeleteGoogleMapBitmapArray; in globe mode nothing keeps it, so it is deleted
                ' now.
                If tmpShowKind = cPublicVar.EnumShowKind.MM_Map Then
                    cPublicVar.m_GoogleMapBitmapArray(i) = hBitmap
                Else
                    DeleteObject(hBitmap)
                End If

                DrawOuterLine(hBitmapNew, tmpShowKind)

                SaveBmpAsJpeg(MyPath & strPathSeparatorChar & "image" & (i - 1).ToString & "_roll" & emrollExt, hBitmapNew, Nothing, 0, 0, 85, True, False, False, cPublicVar.EnumSubSampling.MM_422, 0)

                ' The selected variant is built from the already outlined small image and written
                ' under the same zero-based index.
                MakeSelectedThumbNail(hBitmapNew, MyPath & strPathSeparatorChar, i)

                DeleteObject(hBitmapNew)
            End If

            ' Arrow images exist only for the map view and only when a direction is recorded (not
            ' -1).
            If tmpShowKind = cPublicVar.EnumShowKind.MM_Map AndAlso GPSDirection(i) <> -1 Then
                If myImageDirection IsNot Nothing Then
                    Dim Bmp As System.Drawing.Bitmap = New Bitmap(cPublicVar.m_DirectionSize, cPublicVar.m_DirectionSize)
                    drawImage = System.Drawing.Graphics.FromImage(Bmp)

                    ' Moving the origin to the canvas centre, rotating by GPSDirection degrees and
                    ' drawing the arrow at (-32,-32) spins it about its middle; for example 90
                    ' turns it a quarter turn clockwise on screen.
                    drawImage.TranslateTransform(cPublicVar.m_DirectionOffset, cPublicVar.m_DirectionOffset)
                    drawImage.RotateTransform(GPSDirection(i))
                    drawImage.DrawImage(myImageDirection, New Rectangle(-cPublicVar.m_DirectionOffset, -cPublicVar.m_DirectionOffset, cPublicVar.m_DirectionSize, cPublicVar.m_DirectionSize))
                    drawImage.ResetTransform()

                    Bmp.Save(MyPath & strPathSeparatorChar & "directionimage" & (i - 1).ToString & ".png", System.Drawing.Imaging.ImageFormat.Png)
                    drawImage.Dispose()
                    Bmp.Dispose()
                End If

                If myImageDirectionSelected IsNot Nothing Then
                    Dim Bmp As System.Drawing.Bitmap = New Bitmap(cPublicVar.m_DirectionSize, cPublicVar.m_DirectionSize)
                    drawImage = Nothing
                    drawImage = System.Drawing.Graphics.FromImage(Bmp)

                    drawImage.TranslateTransform(cPublicVar.m_DirectionOffset, cPublicVar.m_DirectionOffset)
                    drawImage.RotateTransform(GPSDirection(i))
                    drawImage.DrawImage(myImageDirectionSelected, New Rectangle(-cPublicVar.m_DirectionOffset, -cPublicVar.m_DirectionOffset, cPublicVar.m_DirectionSize, cPublicVar.m_DirectionSize))
                    drawImage.ResetTransform()

                    Bmp.Save(MyPath & strPathSeparatorChar & "selecteddirectionimage" & (i - 1).ToString & ".png", System.Drawing.Imaging.ImageFormat.Png)
                    drawImage.Dispose()
                    Bmp.Dispose()
                End If
            End If
Next_i:

            ' Lets the progress window and other handlers run; they may set FlagBreak or the
            ' completion flag checked next.
            System.Windows.Forms.Application.DoEvents()

            ' A True value here was set while DoEvents ran; the pass stops, records that with
            ' m_FlagDoEventsJUMP, frees the arrow images and returns False, leaving the files
            ' written so far.
            If emFlagMakeMapThumbNailCompleted Then
                cPublicVar.m_FlagDoEventsJUMP = True
                If myImageDirection IsNot Nothing Then myImageDirection.Dispose()
                If myImageDirectionSelected IsNot Nothing Then myImageDirectionSelected.Dispose()
                Return False
            End If

            If FlagProgressBarShow Then
                ' For example i = 3 and Ubound = 12 gives 25 percent and the label "3/12".
                frmProgressBar.ProgressBar1.Value = CInt(CSng(i) / CSng(Ubound) * 100)
                frmProgressBar.Label1.Text = i.ToString & "/" & Ubound.ToString
                ' A break request closes the progress window and abandons the pass with False.
                If FlagBreak Then
                    frmProgressBar.Hide()
                    frmProgressBar.Close()
                    If myImageDirection IsNot Nothing Then myImageDirection.Dispose()
                    If myImageDirectionSelected IsNot Nothing Then myImageDirectionSelected.Dispose()
                    Return False
                End If
            End If
        Next i


        If myImageDirection IsNot Nothing Then myImageDirection.Dispose()
        If myImageDirectionSelected IsNot Nothing Then myImageDirectionSelected.Dispose()

        ' Marks a complete pass, so a still-running earlier pass that sees this flag after
        ' DoEvents will stop.
        emFlagMakeMapThumbNailCompleted = True

        If IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Besides returning GetGoogleEarthFolderPath plus "images", this creates the folder or deletes
    ''' the files already in it, so calling it has side effects.
    ''' </summary>
    Public Function GetGoogleEarthImageFolderPath() As String

        GetGoogleEarthImageFolderPath = GetGoogleEarthFolderPath()
        If GetGoogleEarthImageFolderPath.Substring(GetGoogleEarthImageFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            GetGoogleEarthImageFolderPath += strPathSeparatorChar
        End If
        GetGoogleEarthImageFolderPath += "images"

        If Directory.Exists(GetGoogleEarthImageFolderPath) = False Then
            Directory.CreateDirectory(GetGoogleEarthImageFolderPath)
        Else
            Dim files As String() = Directory.GetFiles(GetGoogleEarthImageFolderPath, "*.*")
            For Each s1 As String In files
                Try
                    File.Delete(s1)
                Catch

                End Try
            Next
        End If
        Return GetGoogleEarthImageFolderPath

    End Function

    ''' <summary>
    ''' Same flow as the map version, but m_FlagDoEventsJUMP is not reset and no marker files are
    ''' written.
    ''' </summary>
    Public Function MakeGoogleEarthThumbNail() As Boolean
        Try

            If GetUbound(GPSIdo) = -1 Then Return False

            Dim GoogleEarthFolderPath As String = GetGoogleEarthImageFolderPath()

            emFlagMakeMapThumbNailCompleted = False

            If MakeMapThumbNail(GoogleEarthFolderPath, cPublicVar.EnumShowKind.MM_GoogleEarth) = False Then Return False

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' DrawPic is tried first; only when it yields no handle is the System.Drawing loader used.
    ''' Either result is scaled to w x h by GethBitmapEx and the intermediate handle deleted, so the
    ''' caller owns only the returned handle, or gets 0.
    ''' </summary>
    Private Function GethBitmap(ByVal strFilePath As String, ByVal w As Integer, ByVal h As Integer) As Integer
        Dim hBitmap As Integer
        Dim bW As Integer
        Dim bH As Integer
        Dim bitCount As Integer

        DrawPic(strFilePath, hBitmap, w, h, False, bW, bH, bitCount, True)

        If hBitmap = 0 Then
            hBitmap = GethBitmapFromVBNET(strFilePath, bW, bH, bitCount)
            If hBitmap = 0 Then Return 0
        End If

        GethBitmap = GethBitmapEx(hBitmap, w, h)
        DeleteObject(hBitmap)
    End Function

    ''' <summary>
    ''' Returns 0 for a missing or undecodable file; bW, bH and bitCount are filled from the decoded
    ''' bitmap for GethBitmap to use.
    ''' </summary>
    Public Function GethBitmapFromVBNET(PicFile As String, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer

        Dim thumb As Bitmap = Nothing
        Dim Found As Boolean

        Found = My.Computer.FileSystem.FileExists(PicFile)
        If Not Found Then
            Return 0
        End If

        Dim CurrFile As New System.IO.FileStream(PicFile, _
            System.IO.FileMode.Open, _
            System.IO.FileAccess.Read)
        Try
            ' The whole file is copied into memory so the file stream can be closed right away
            ' while the Bitmap decodes from the memory copy.
            Dim ms As New System.IO.MemoryStream()
            CurrFile.CopyTo(ms)
            ms.Position = 0
            thumb = New System.Drawing.Bitmap(ms)
        Catch
        End Try
        CurrFile.Close()

        If thumb Is Nothing Then Return 0

        bW = thumb.Width
        bH = thumb.Height
        ' 48- and 64-bit images are converted to a GDI handle directly; the other listed formats
        ' set the bit depth and go through GetDrawPichBitmap. A format not listed leaves bitCount
        ' as the caller passed it.
        Select Case thumb.PixelFormat
            Case PixelFormat.Format1bppIndexed
                bitCount = 1
            Case PixelFormat.Format8bppIndexed
                bitCount = 8
            Case PixelFormat.Format24bppRgb
                bitCount = 24
            Case PixelFormat.Format16bppRgb555, PixelFormat.Format16bppRgb565, PixelFormat.Format16bppArgb1555, PixelFormat.Format16bppGrayScale
                bitCount = 16
            Case PixelFormat.Format32bppRgb, PixelFormat.Format32bppArgb
                bitCount = 32
            Case PixelFormat.Format4bppIndexed
                bitCount = 4
            Case PixelFormat.Format48bppRgb
                Dim hBitmap As Integer = GdiHandles.HBitmapFromBitmap(thumb)
                thumb.Dispose()
                thumb = Nothing
                bitCount = 48
                Return hBitmap
            Case PixelFormat.Format64bppArgb
                Dim hBitmap As Integer = GdiHandles.HBitmapFromBitmap(thumb)
                thumb.Dispose()
                thumb = Nothing
                bitCount = 64
                Return hBitmap
        End Select

        Return GetDrawPichBitmap(thumb, bitCount)

    End Function

    ''' <summary>
    ''' strDate stays a single space when the image has no EXIF profile or no DateTimeOriginal tag;
    ''' an exception from loading the image reaches the caller, which GetPictureDate catches.
    ''' </summary>
    Public Sub GetHEICDateTime(strFilePath As String, ByRef strDate As String)

        strDate = Space(1)

        Dim value As IExifValue = Nothing

        Dim img As IMagickImage = New MagickImage(strFilePath)

        If img IsNot Nothing Then
            Dim exProfile As ExifProfile = CType(img.GetExifProfile(), ExifProfile)
            If exProfile IsNot Nothing Then
                value = GetExifValue(exProfile, ExifTag.DateTimeOriginal)
                If value IsNot Nothing Then
                    strDate = TimeSeparatorChange(CStr(value.GetValue()))
                End If
            End If

            img.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' JPEG files are matched by upper-cased extension, so .jpg and .Jpeg both count, and read
    ''' through GetTimeInfo; HEIC is detected by IsHeic. Any other file, a failed read or an
    ''' exception yields the all-zero date "0000:00:00 00:00:00".
    ''' </summary>
    Private Function GetPictureDate(strFileName As String) As String
        Try
            Dim strFileExt As String
            Dim strSourceFilePath As String = mstrPath & strFileName

            Path.GetExtension(strSourceFilePath).ToUpper()
            strFileExt = Path.GetExtension(strSourceFilePath).ToUpper()

            If (strFileExt = ".JPEG") Or (strFileExt = ".JPG") Then
                ' GetTimeInfo fills a 30-character buffer of NULs; the text before the first NUL
                ' is the date.
                Dim strDate As String = New String(Chr(0), 30)

                If GetTimeInfo(strSourceFilePath, strDate) <> 0 Then
                    Return gGetStrFromBuffer(strDate)
                Else
                    Return "0000:00:00 00:00:00"
                End If
            ElseIf IsHeic(strSourceFilePath) Then
                Dim strDate As String = String.Empty
                GetHEICDateTime(strSourceFilePath, strDate)
                Return strDate
            Else
                Return "0000:00:00 00:00:00"
            End If
        Catch
            Return "0000:00:00 00:00:00"
        End Try

    End Function

    ''' <summary>
    ''' Cuts the string at its first NUL, e.g. "AB" followed by NULs becomes "AB"; a string without
    ''' a NUL is returned whole.
    ''' </summary>
    Public Function gGetStrFromBuffer(sString As String) As String
        If sString.IndexOf(Chr(0)) <> -1 Then
            Return sString.Substring(0, sString.IndexOf(Chr(0)))
        Else
            Return sString
        End If
    End Function

    ''' <summary>
    ''' For each image in the loaded page, a named image is downloaded under its name; an unnamed
    ''' one is named after its alt text plus the matching encoder's first extension and copied byte
    ''' by byte. Images whose type has no encoder are skipped.
    ''' </summary>
    Private Sub SaveImage(ByVal wb As System.Windows.Forms.WebBrowser, ByVal SavePath As String)
        Dim Doc As System.Windows.Forms.HtmlDocument = wb.Document
        If Doc.Images.Count > 0 Then
            For ImageElement As Integer = 0 To Doc.Images.Count - 1
                Dim htmlImg As mshtml.HTMLImg = CType(Doc.Images.Item(ImageElement).DomElement, mshtml.HTMLImg)
                Dim FileName As String
                If htmlImg.nameProp <> String.Empty Then
                    FileName = SavePath + "\" + htmlImg.nameProp

                    Using Client As New System.Net.WebClient()
                        Client.DownloadFile(htmlImg.href, FileName)
                    End Using
                Else
                    Dim info As System.Drawing.Imaging.ImageCodecInfo = GetEncoderInfo("image/" + htmlImg.mimeType.ToLower())
                    If info Is Nothing Then Continue For
                    FileName = SavePath + "\" + System.IO.Path.GetFileName(htmlImg.alt) + System.IO.Path.GetExtension(info.FilenameExtension.Split(";"c)(0)).ToLower()

                    Using s As System.IO.Stream = CType(CType(System.Net.HttpWebRequest.Create(htmlImg.href), System.Net.HttpWebRequest).GetResponse(), System.Net.HttpWebResponse).GetResponseStream()
                        Using fs As New System.IO.FileStream(FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                            Dim tmpInt As Integer = s.ReadByte()
                            While tmpInt <> -1
                                fs.WriteByte(Convert.ToByte(tmpInt))

                                tmpInt = s.ReadByte()
                            End While
                            fs.Close()
                        End Using
                        s.Close()
                    End Using

                End If

            Next ImageElement
        End If
        Doc = Nothing
    End Sub

    ''' <summary>
    ''' Strips "compuserve " and returns the first installed encoder whose MIME type occurs anywhere
    ''' in the text, e.g. "image/gif" matches the GIF encoder; Nothing when none matches.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mineType As String) As System.Drawing.Imaging.ImageCodecInfo
        mineType = mineType.Replace("compuserve ", "")
        For Each enc As System.Drawing.Imaging.ImageCodecInfo In System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            If mineType.IndexOf(enc.MimeType) > -1 Then
                Return enc
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Frees every PIDL in ThumbNailpidlFQ; the array itself is left as is.
    ''' </summary>
    Private Sub ThumbNailPIDLFree()
        Dim i As Integer
        For i = 0 To GetUbound(ThumbNailpidlFQ)
            FreePIDL(ThumbNailpidlFQ(i))
        Next i

    End Sub

    ''' <summary>
    ''' Releases thumbnails, PIDLs, the marker handle, tree items, the print preview form, the
    ''' temporary folder and the no-image handle once the form is gone; FlagFormClosed is set
    ''' partway through.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        DeleteThumbBitmap()

        ThumbNailPIDLFree()

        CollectionPIDLFree()
        FlagFormClosed = True

        If hGPSMarkerBitmap <> 0 Then
            DeleteObject(hGPSMarkerBitmap)
        End If
        Tv1.ClearcShItem()

        If mPrintPreview.PrintPreviewForm IsNot Nothing Then
            mPrintPreview.PrintPreviewForm.Dispose()
        End If

        mPrintPreview.PrintPreviewForm = Nothing

        DeleteTempWPDFolder()

        DeleteNoImagehBitmap()

    End Sub

    ''' <summary>
    ''' Settings are not saved when the setting file was deleted. A normal launch saves window
    ''' state, skipping a minimized state so the window does not reopen minimized, plus favourites
    ''' and the map file; a launch with m_FlagBootFromPhotomaster only closes the map form, ignoring
    ''' errors.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        FlagFormShown = False

        If cPublicVar.m_FlagSettingFileDeleted Then
            Exit Sub
        End If

        If Not m_FlagBootFromPhotomaster Then
            If Me.WindowState <> FormWindowState.Minimized Then
                m_frmMainWindowState = Me.WindowState
            End If
            cPublicVar.WriteFavoriteFolderFile()
            cPublicVar.WriteMapFile()
        Else
            If emDisplayTool = DisplayTool.MM_Google_Map Then
                Try
                    frmGoogleMap.Close()
                Catch

                End Try
            End If
        End If

    End Sub

    Public Sub ToolStripEnabled(blnWk As Boolean)

        MenuStrip1.Enabled = blnWk
        ToolStrip1.Enabled = blnWk

    End Sub


    ''' <summary>
    ''' The Delete key runs the same action as the delete menu item.
    ''' </summary>
    Private Sub frmMain_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If (e.KeyCode = Keys.Delete) Then
            削除ToolStripMenuItem.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Creates the parent folder if needed, writes the sample1 resource over any existing file, and
    ''' reports success by checking the file exists; a failure to create the folder or write returns
    ''' False.
    ''' </summary>
    Private Function WriteSample1HeicFile(strFilePath As String) As Boolean

        '/setting/sample1.heicが削除されている場合、
        'ホーム/Sky_eye/setting　に書き込みを行う

        'ホーム/Sky_eye/settingフォルダが存在しているかを調べる

        Dim strFolderPath As String = GetParentFolderPath(strFilePath)

        If My.Computer.FileSystem.DirectoryExists(strFolderPath) = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(strFolderPath)
            Catch
                Return False
            End Try
        End If

        Dim sample1heic As Byte() = My.Resources.sample1

        Try
            Using bw As New BinaryWriter(File.Open(strFilePath, FileMode.Create))
                bw.Write(sample1heic)
            End Using
        Catch
            Return False
        End Try

        Return My.Computer.FileSystem.FileExists(strFilePath)

    End Function

End Class
