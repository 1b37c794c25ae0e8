Imports System.IO.Compression

Public Class OutsideTests
    Inherits ProgramTest

    Private Shared Function NewTempFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "skyeye-outside-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder & Path.DirectorySeparatorChar
    End Function

    Private Shared Sub SaveJpeg(file As String)
        Using bmp As New Bitmap(64, 48)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ' M27: the preview gets one page per selected photo, and opens on page 1.
    <Fact>
    Public Sub PrintPreview_MakesOnePagePerSelectedPhoto()
        Dim folder = NewTempFolder()
        SaveJpeg(folder & "a.jpg")
        SaveJpeg(folder & "b.jpg")
        mDrawPicture.mstrPath = folder
        mDrawPicture.strMyFile = {String.Empty, "a.jpg", "b.jpg"}
        mDrawPicture.PicNumStorage = {0, 0, 1}
        mDrawPicture.SelectedTotalNum = 2
        mPrintPreview.FlagBreak = False
        mPrintPreview.PrintPreviewForm = New frmPreview
        mPrintPreview.PrintPreview()
        With mPrintPreview.PrintPreviewForm.XlsxReport1
            Assert.Equal(2, .Page.TotalCount)
            Assert.Equal(1, .Option.ViewPage)
        End With
    End Sub

    ' M29: a device folder is seen as a connected device, and a folder on it is found by name.
    <Fact>
    Public Sub WPD_DeviceFolderIsListedAndItsFolderFound()
        Dim root = NewTempFolder()
        Directory.CreateDirectory(root & "Camera" & Path.DirectorySeparatorChar & "DCIM")
        SaveJpeg(root & "Camera" & Path.DirectorySeparatorChar & "DCIM" & Path.DirectorySeparatorChar & "p.jpg")
        Environment.SetEnvironmentVariable("SKYEYE_WPD_ROOT", root)
        Try
            Assert.Equal(1, mWPD.RefreshWPDNum())
            Dim ids(0) As String
            Dim mgr As PortableDeviceApiLib.PortableDeviceManager = New PortableDeviceApiLib.PortableDeviceManagerClass()
            mgr.GetDevices(ids, 1UI)
            Dim devicePath = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}\" & ids(0)
            Assert.True(mWPD.IsWPD(devicePath))
            Assert.False(mWPD.IsWPD("::{20D04FE0-3AEA-1069-A2D8-08002B30309D}\\?\other"))
            Dim dcim = mWPD.GetWPDFolderID("dcim", "DEVICE", devicePath)
            Assert.NotEqual(String.Empty, dcim)

            Dim device As New PortableDeviceApiLib.PortableDeviceClass()
            device.Open(ids(0), New PortableDeviceTypesLib.PortableDeviceValuesClass)
            Dim content As PortableDeviceApiLib.IPortableDeviceContent = Nothing
            device.Content(content)
            Dim props As PortableDeviceApiLib.IPortableDeviceProperties = Nothing
            content.Properties(props)
            Dim objects As PortableDeviceApiLib.IEnumPortableDeviceObjectIDs = Nothing
            content.EnumObjects(0, dcim, Nothing, objects)
            Dim id As String = Nothing, fetched As UInteger
            objects.Next(1, id, fetched)
            Dim photo = mWPD.WrapObject(props, id)
            Assert.Equal(PortableDeviceObject.ObjectKind.FILE, photo.kind)
            Assert.Equal("p.jpg", photo.Name)
        Finally
            Environment.SetEnvironmentVariable("SKYEYE_WPD_ROOT", Nothing)
        End Try
    End Sub

    ' frmInstall's unzip: the zip opened through Shell.Application, its items copied into a folder.
    <Fact>
    Public Sub Shell32NameSpace_CopyHereExtractsTheZip()
        Dim folder = NewTempFolder()
        Dim zipPath = folder & "fav.zip"
        Using zip As New ZipArchive(File.Create(zipPath), ZipArchiveMode.Create)
            Using w As New StreamWriter(zip.CreateEntry("sub/readme.txt").Open())
                w.Write("hello")
            End Using
        End Using
        Directory.CreateDirectory(folder & "out")
        Dim items = mGPSThumbNail.GetShell32NameSpace(zipPath).Items
        Dim target = mGPSThumbNail.GetShell32NameSpace(folder & "out")
        CallByName(target, "CopyHere", CallType.Method, items, &H414)
        Assert.Equal("hello", File.ReadAllText(folder & "out" & Path.DirectorySeparatorChar & "sub" & Path.DirectorySeparatorChar & "readme.txt"))
    End Sub

End Class
