Imports System.Reflection
Imports System.Text
Imports ImageMagick
Imports Microsoft.Win32

''' <summary>
''' Exercises printing and preview, the GPS-photo count, the selection file, the companion lookup,
''' the API key and device folders through the program's shared modules. Each test sets the module
''' fields it reads before it acts. SaveJpeg writes small JPEG files. Selected fills the selection
''' arrays. Invoke fires private form event handlers by reflection. MessageBoxesShown runs an action
''' while a timer closes and counts the message boxes it raises. The temporary folders come from
''' ProgramTest and are deleted after each test.
''' </summary>
Public Class PrintDeviceTests
    Inherits ProgramTest

    ''' <summary>
    ''' Writes a plain 64×48 JPEG; with withGPS its EXIF also gets a north latitude and an east
    ''' longitude, each as three degree, minute and second rationals, so exactly one kind of test
    ''' photo carries GPS.
    ''' </summary>
    Private Shared Sub SaveJpeg(file As String, Optional withGPS As Boolean = False)
        Using img As New MagickImage(MagickColors.SteelBlue, 64, 48)
            If withGPS Then
                Dim exif As New ExifProfile()
                exif.SetValue(ExifTag.GPSLatitudeRef, "N")
                exif.SetValue(ExifTag.GPSLatitude, {New Rational(35, 1), New Rational(40, 1), New Rational(0, 1)})
                exif.SetValue(ExifTag.GPSLongitudeRef, "E")
                exif.SetValue(ExifTag.GPSLongitude, {New Rational(139, 1), New Rational(45, 1), New Rational(0, 1)})
                img.SetProfile(exif)
            End If
            img.Write(file, MagickFormat.Jpeg)
        End Using
    End Sub

    ''' <summary>
    ''' Fills the selection state as the thumbnail view would for names picked in folder: strMyFile
    ''' gets an empty slot 0 before the names and PicNumStorage a 0 before 0..n−1, so for a and b
    ''' they are {"", a, b} and {0, 0, 1}, with SelectedTotalNum 2.
    ''' </summary>
    Private Shared Sub Selected(folder As String, ParamArray names As String())
        mDrawPicture.mstrPath = folder
        mDrawPicture.strMyFile = {String.Empty}.Concat(names).ToArray()
        mDrawPicture.PicNumStorage = {0}.Concat(Enumerable.Range(0, names.Length)).ToArray()
        mDrawPicture.SelectedTotalNum = names.Length
    End Sub

    ''' <summary>
    ''' Calls a private instance handler with a Nothing sender and EventArgs.Empty, as a click
    ''' would; a wrong name makes GetMethod return Nothing and the call throw
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, name As String)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Runs action, closing each message box it shows; returns how many it showed.</summary>
    Private Shared Function MessageBoxesShown(action As Action) As Integer
        Dim shown = 0
        ' A WinForms timer ticks on the UI thread, so it fires only while action pumps messages,
        ' as a modal message box does; closing the box lets action go on.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' ToArray takes the list first, since each Close changes
                                   ' OpenForms while it is walked; only forms whose type is named
                                   ' MessageBoxForm are counted.
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToArray()
                                       shown += 1
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return shown
    End Function

    ' M27: the preview gets one page per selected photo and opens on page 1; it pages forward and
    ' back, and zooms in.
    <Fact>
    Public Sub Preview_PagesForwardBackAndZooms()
        Dim folder = NewTempFolder("skyeye-print-")
        SaveJpeg(folder & "a.jpg")
        SaveJpeg(folder & "b.jpg")
        Selected(folder, "a.jpg", "b.jpg")
        mPrintPreview.FlagBreak = False
        mPrintPreview.PrintPreviewForm = New frmPreview
        ' Builds the report from the current selection, one page per photo, so the two files give
        ' TotalCount 2.
        mPrintPreview.PrintPreview()
        With mPrintPreview.PrintPreviewForm
            Assert.Equal(2, .XlsxReport1.Page.TotalCount)
            Assert.Equal(1, .XlsxReport1.Option.ViewPage)
            ' The next-page handler moves ViewPage from 1 to 2 and txtPageNum shows page/total,
            ' "2/2"; the previous-page handler brings it back to "1/2".
            Invoke(mPrintPreview.PrintPreviewForm, "btn次ページ_Click")
            Assert.Equal(2, .XlsxReport1.Option.ViewPage)
            Assert.Equal("2/2", .txtPageNum.Text)
            Invoke(mPrintPreview.PrintPreviewForm, "btn前ページ_Click")
            Assert.Equal("1/2", .txtPageNum.Text)
            ' Zooming in adds 10, so a zoom of 100 would become 110.
            Dim zoom = .XlsxReport1.Option.ViewZoom
            Invoke(mPrintPreview.PrintPreviewForm, "btn拡大_Click")
            Assert.Equal(zoom + 10, .XlsxReport1.Option.ViewZoom)
        End With
    End Sub

    ' M27, frmPrint: a page range is taken when it is "n" or "n-m" within the pages; else refused.
    <Fact>
    Public Sub PrintDialog_PageRanges()
        ' Three pages for every try: "1-3" fits, while "4" and "2-4" go past the last page.
        mDrawPicture.SelectedTotalNum = 3
        Dim tryRange = Function(range As String) As Integer
                           Using f As New frmPrint
                               ' ReturnDialog starts as Cancel on each try, so an accepted range
                               ' shows as its change to OK.
                               mDrawPicture.ReturnDialog = DialogResult.Cancel
                               f.OptSelectedPage.Checked = True
                               f.txtPageRange.Text = range
                               ' A refused range shows exactly one message box; an accepted one
                               ' shows none.
                               Return MessageBoxesShown(Sub() Invoke(f, "cmdPrint_Click"))
                           End Using
                       End Function
        For Each good In {"2", "1-3", "2-2"}
            Assert.Equal(0, tryRange(good))
            Assert.Equal(DialogResult.OK, mDrawPicture.ReturnDialog)
            ' An accepted range records the indicated-page choice and keeps the text exactly as
            ' typed.
            Assert.Equal(mDrawPicture.PageSelect.MM_IndicatedPage, mDrawPicture.PrintPageSelect)
            Assert.Equal(good, mDrawPicture.strPageRange)
        Next
        ' Refused cases: empty, zero, past page 3, reversed, an end past page 3, no start, three
        ' parts and a comma list.
        For Each bad In {"", "0", "4", "3-2", "2-4", "-2", "1-2-3", "1,2"}
            Assert.Equal(1, tryRange(bad))
            Assert.Equal(DialogResult.Cancel, mDrawPicture.ReturnDialog)
        Next
        ' With the shown-page option no range is checked; only the choice is recorded.
        Using f As New frmPrint
            f.OPtShownPage.Checked = True
            Invoke(f, "cmdPrint_Click")
        End Using
        Assert.Equal(mDrawPicture.PageSelect.MM_ShownPage, mDrawPicture.PrintPageSelect)
    End Sub

    ' M23, frmMakeGPSThumbNail's count: photos with GPS of the selected ones.
    <Fact>
    Public Sub ShootingPositionMap_CountsSelectedPhotosWithGPS()
        Dim folder = NewTempFolder("skyeye-print-")
        SaveJpeg(folder & "gps.jpg", True)
        SaveJpeg(folder & "plain.jpg")
        Selected(folder, "gps.jpg", "plain.jpg")
        Dim gps, total As Integer
        ' For the selected-thumbnail target it returns the text "1/2枚" (with GPS / selected) and
        ' fills gps ByRef with the count of photos carrying GPS.
        Assert.Equal("1/2枚", mGPSThumbNail.GetBootTotalGPSPicNum(cPublicVar.EnumBootGPSTarget.MM_SelectedThumbNail, 0, gps, total))
        Assert.Equal(1, gps)
    End Sub

    ' M23: the selection file: the count, then each path and a separator line, in Shift-JIS; a
    ' name Shift-JIS cannot hold goes as RTF behind its marker.
    <Fact>
    Public Sub SelectionFile_ShiftJISAndOtherNames()
        Dim folder = NewTempFolder("skyeye-print-")
        Selected(folder, "写真.jpg", "café.jpg")
        Dim file = folder & "mapget_photoselection.txt"
        ' The writer is private and Shared, hence reflection with a Nothing target and the file
        ' path as its only argument.
        GetType(mGPSThumbNail).GetMethod("WriteSelectedPicFilePath", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {file})
        ' For two names the layout is count, path, separator, marker plus RTF, then separator
        ' last; the RTF may span lines, so only its first line is pinned and the separators are
        ' counted.
        Dim lines = IO.File.ReadAllLines(file, Encoding.GetEncoding("shift_jis"))
        Assert.Equal("2", lines(0))
        Assert.Equal(folder & "写真.jpg", lines(1))
        Assert.Equal(mGPSThumbNail.strSeparatorNew, lines(2))
        Assert.StartsWith(mGPSThumbNail.strRichTextFormat & "{\rtf", lines(3))
        Assert.Equal(mGPSThumbNail.strSeparatorNew, lines.Last())
        Assert.Equal(2, lines.Count(Function(l) l = mGPSThumbNail.strSeparatorNew))
    End Sub

    ' M23: the companion is found through its registry value InstalledPath, if its version is 7.02.05 or later.
    <Fact>
    Public Sub CompanionLookup_RegistryPathAndVersion()
        ' A random subkey name keeps runs apart; DeleteSubKeyTree in Finally removes it even when
        ' an assert fails, and its False argument lets a missing key pass.
        Dim subKey = "Software\Sky-eye tests\" & Guid.NewGuid().ToString("N")
        ' The accepted companion folder is resolved from the test assembly's folder, four levels
        ' up and into the program's build output.
        Dim companion = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "..", "..", "..", "..", "src", "bin", "Debug", "net48", "companion"))
        Dim old = NewTempFolder("skyeye-print-")
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar
        ' The old folder gets a copy of the program's own executable under the companion's file
        ' name, so the file exists there but the lookup is expected to refuse it.
        IO.File.Copy(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "Skyeye.exe"), old & "Mapget Pro.exe")
        Try
            Using key = Registry.LocalMachine.CreateSubKey(subKey)
                ' An unrelated value sits beside InstalledPath, so the lookup must read
                ' InstalledPath by name.
                key.SetValue("Other", "x")
                key.SetValue("InstalledPath", companion)
            End Using
            ' An accepted folder comes back joined with the file name.
            Assert.Equal(Path.Combine(companion, "Mapget Pro.exe"), mGPSThumbNail.GetOtherApplicationInstalledPath(subKey, "Mapget Pro.exe"))
            Using key = Registry.LocalMachine.CreateSubKey(subKey)
                key.SetValue("InstalledPath", old)
            End Using
            ' Refusals give String.Empty: once for the old copy, and once for a subkey that does
            ' not exist.
            Assert.Equal(String.Empty, mGPSThumbNail.GetOtherApplicationInstalledPath(subKey, "Mapget Pro.exe"))
            Assert.Equal(String.Empty, mGPSThumbNail.GetOtherApplicationInstalledPath(subKey & "\none", "Mapget Pro.exe"))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(subKey, False)
        End Try
    End Sub

    ' M25: frmAPIKey keeps the user's key (trimmed) or none for the built-in one; an empty user key
    ' is refused. The map page takes the key that is kept.
    <Fact>
    Public Sub APIKey_ChoiceAndUseInThePage()
        ' Starts with no user key, so the later value can only come from the dialog.
        cPublicVar.m_GoogleAPIKey = String.Empty
        Using f As New frmAPIKey
            f.OptUserKey.Checked = True
            f.txtAPIKey.Text = String.Empty
            ' An empty user key shows one message box and keeps nothing.
            Assert.Equal(1, MessageBoxesShown(Sub() Invoke(f, "btnOK_Click")))
            ' The spaces around " K123 " are trimmed, so "K123" is kept.
            f.txtAPIKey.Text = " K123 "
            Invoke(f, "btnOK_Click")
        End Using
        Assert.Equal("K123", cPublicVar.m_GoogleAPIKey)
        Dim makeKey = GetType(frmGoogleMap).GetMethod("MakeGoogleAPIKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using map As New frmGoogleMap
            ' With a kept key the built script text carries "&key=K123&".
            Assert.Contains("&key=K123&", CStr(makeKey.Invoke(map, {"<script src=""グーグルマップアドレス"">"})))
            Using f As New frmAPIKey
                ' Choosing the built-in key empties m_GoogleAPIKey, and the page text then no
                ' longer holds K123.
                f.OptDefaultAPIKey.Checked = True
                Invoke(f, "btnOK_Click")
            End Using
            Assert.Equal(String.Empty, cPublicVar.m_GoogleAPIKey)
            Assert.DoesNotContain("K123", CStr(makeKey.Invoke(map, {"<script src=""グーグルマップアドレス"">"})))
        End Using
    End Sub

    ' M29: a device folder is counted as a connected device and shown under the computer in the
    ' tree, with its folder; a photo is deleted from it.
    <Fact>
    Public Sub Device_InTheTreeAndPhotoDeleted()
        Dim root = NewTempFolder("skyeye-print-")
        Dim dcim = Path.Combine(root, "Camera", "DCIM")
        Directory.CreateDirectory(dcim)
        SaveJpeg(Path.Combine(dcim, "p.jpg"))
        SaveJpeg(Path.Combine(dcim, "q.jpg"))
        ' SKYEYE_WPD_ROOT names the folder whose subfolders are read as devices, so Camera inside
        ' it counts as one device; Finally clears the variable again.
        Environment.SetEnvironmentVariable("SKYEYE_WPD_ROOT", root)
        Try
            Assert.Equal(1, mWPD.RefreshWPDNum())
            Using tree As New TV
                tree.MakeRootNode()
                tree.Nodes(0).Expand()
                ' The computer node is found by its tag's path, MyComputerItem; under it the
                ' device is named after its folder and tagged with WPDFolderID "DEVICE".
                Dim computer = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) CType(n.Tag, CShItem).Path = CShItem.MyComputerItem)
                computer.Expand()
                Dim device = computer.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Camera")
                Assert.Equal("DEVICE", CType(device.Tag, CShItem).WPDFolderID)
                Assert.True(mWPD.IsWPD(CType(device.Tag, CShItem).Path))
                ' IsWPD holds for the device's path but not for another path under the computer.
                Assert.False(mWPD.IsWPD(CShItem.MyComputerItem & "\\?\other"))
                device.Expand()
                Dim folder = CType(device.Nodes(0).Tag, CShItem)
                Assert.Equal("DCIM", device.Nodes(0).Text)
                ' The deletion takes the current folder from frmMain's m_Csh, so m_Csh is pointed
                ' at the device's DCIM folder.
                Global.Sky_eye.My.MyProject.Forms.frmMain.m_Csh = folder
                Selected(String.Empty, "p.jpg", "q.jpg")
                ' Entry 1 holding 0 with a total of 1 selects only the first name, p.jpg, so q.jpg
                ' must survive.
                mDrawPicture.PicNumStorage = {0, 0}
                mDrawPicture.SelectedTotalNum = 1
                mWPD.DeleteSelectedWPDFile()
            End Using
            Assert.False(IO.File.Exists(Path.Combine(dcim, "p.jpg")))
            Assert.True(IO.File.Exists(Path.Combine(dcim, "q.jpg")))
        Finally
            Environment.SetEnvironmentVariable("SKYEYE_WPD_ROOT", Nothing)
        End Try
    End Sub

End Class
