Imports System.Reflection

' The main window's file jobs (rename, copy / move with the overwrite dialog, new folder,
' favourites) through the program's own forms and routines, on files the tests make.
Public Class FileJobsTests
    Inherits ProgramTest

    Private ReadOnly Folder As String = NewTempFolder("filejobs")
    Private ReadOnly Messages As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Public Sub New()
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar
        Closer.Start()
    End Sub

    Public Overrides Sub Dispose()
        Closer.Dispose()
        MyBase.Dispose()
    End Sub

    Private Pending As New Queue(Of String)

    ' Answers every message box the code shows with Yes / OK and keeps its text; frmPicOverWrite
    ' gets the next button of Pending.
    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is frmGPSResult AndAlso f.Visible Then f.Close()
            If TypeOf f Is frmPicOverWrite AndAlso f.Visible AndAlso Pending.Count > 0 Then
                DirectCast(f.Controls.Find(Pending.Dequeue(), True)(0), Button).PerformClick()
            End If
            If f.GetType.Name.Contains("MessageBox") Then
                Messages.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)) & f.Text)
                f.DialogResult = If(f.AcceptButton IsNot Nothing AndAlso f.AcceptButton.DialogResult = DialogResult.OK, DialogResult.OK, DialogResult.Yes)
            End If
        Next
    End Sub

    Private Function MakeFile(ByVal name As String, ByVal text As String) As String
        File.WriteAllText(Folder & name, text)
        Return Folder & name
    End Function

    ' A 16 x 16 JPEG, with a GPS position (35N, 139E) when gps is True.
    Private Sub MakePhoto(ByVal name As String, Optional ByVal gps As Boolean = False)
        Using img As New ImageMagick.MagickImage(ImageMagick.MagickColors.Blue, 16, 16)
            If gps Then
                Dim exif As New ImageMagick.ExifProfile()
                exif.SetValue(ImageMagick.ExifTag.GPSLatitudeRef, "N")
                exif.SetValue(ImageMagick.ExifTag.GPSLatitude, {New ImageMagick.Rational(35, 1), New ImageMagick.Rational(0, 1), New ImageMagick.Rational(0, 1)})
                exif.SetValue(ImageMagick.ExifTag.GPSLongitudeRef, "E")
                exif.SetValue(ImageMagick.ExifTag.GPSLongitude, {New ImageMagick.Rational(139, 1), New ImageMagick.Rational(0, 1), New ImageMagick.Rational(0, 1)})
                img.SetProfile(exif)
            End If
            img.Write(Folder & name, ImageMagick.MagickFormat.Jpeg)
        End Using
    End Sub

    ' M13: frmRename refuses a name that another file has, then renames to a free one.
    <Fact>
    Public Sub Rename_RefusesAnExistingName_ThenRenames()
        MakeFile("a.jpg", "a")
        MakeFile("b.jpg", "b")
        mDrawPicture.mstrPath = Folder
        mDrawPicture.strMyFile = {"", "a.jpg"}
        mDrawPicture.PicNumStorage = {0, 0}
        Using dlg As New frmRename
            dlg.Show()
            dlg.txtFileName.Text = "b"
            dlg.OK.PerformClick()
            Assert.Single(Messages)
            Assert.Equal("a", File.ReadAllText(Folder & "a.jpg"))
            Assert.Equal("b", File.ReadAllText(Folder & "b.jpg"))
            dlg.txtFileName.Text = "e"
            dlg.OK.PerformClick()
        End Using
        Assert.False(File.Exists(Folder & "a.jpg"))
        Assert.Equal("a", File.ReadAllText(Folder & "e.jpg"))
        Assert.Equal("e.jpg", mDrawPicture.strMyFile(1))
    End Sub

    ' Paste and drop copy or move through FileCopyWithOverWrite, which asks frmPicOverWrite for each
    ' clash until an "all" answer is given.
    Private Sub CopyWithAnswers(ByVal sources() As String, ByVal target As String, ByVal effect As DragDropEffects, ByVal ParamArray answers() As String)
        Pending = New Queue(Of String)(answers)
        Dim files = {""}.Concat(sources).ToArray()
        Dim m = GetType(frmMain).GetMethod("FileCopyWithOverWrite", BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(Sky_eye.My.MyProject.Forms.frmMain, {files, Nothing, Nothing, target, 0, effect})
        Assert.Empty(Pending)
    End Sub

    ' M15 / M16: a file that clashes is kept (No) or overwritten; one without a clash is copied.
    <Fact>
    Public Sub Paste_AsksForEachClash_NoKeepsTheTarget_OverWriteReplacesIt()
        Dim dest As String = Folder & "dest" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dest)
        File.WriteAllText(dest & "a.jpg", "old a")
        File.WriteAllText(dest & "b.jpg", "old b")
        CopyWithAnswers({MakeFile("a.jpg", "new a"), MakeFile("b.jpg", "new b"), MakeFile("c.jpg", "new c")}, dest, DragDropEffects.Copy, "btnNo", "btnOverWrite")
        Assert.Equal("old a", File.ReadAllText(dest & "a.jpg"))
        Assert.Equal("new b", File.ReadAllText(dest & "b.jpg"))
        Assert.Equal("new c", File.ReadAllText(dest & "c.jpg"))
        Assert.True(File.Exists(Folder & "c.jpg"))
        ' A clipboard with no drop effect (None) copies too, with or without a clash.
        CopyWithAnswers({MakeFile("d.jpg", "new d"), Folder & "b.jpg"}, dest, DragDropEffects.None, "btnOverWrite")
        Assert.Equal("new d", File.ReadAllText(dest & "d.jpg"))
        Assert.True(File.Exists(Folder & "d.jpg"))
        Assert.True(File.Exists(Folder & "b.jpg"))
    End Sub

    ' "All other name" is asked once and gives every clashing file a new name; a move takes the
    ' sources away, where a copy leaves them.
    <Fact>
    Public Sub Drop_MoveWithAllOtherName_KeepsBothAndRemovesTheSources()
        Dim dest As String = Folder & "dest" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dest)
        File.WriteAllText(dest & "a.jpg", "old a")
        File.WriteAllText(dest & "b.jpg", "old b")
        CopyWithAnswers({MakeFile("a.jpg", "new a"), MakeFile("b.jpg", "new b")}, dest, DragDropEffects.Move, "btnAllOtherName")
        Assert.Equal(4, Directory.GetFiles(dest).Length)
        Assert.Equal("old a", File.ReadAllText(dest & "a.jpg"))
        Assert.Contains("new b", Directory.GetFiles(dest).Select(Function(f) File.ReadAllText(f)))
        Assert.Empty(Directory.GetFiles(Folder))
    End Sub

    ' M17: frmMessage's new folder refuses an empty name (OK stays off) and one that exists.
    <Fact>
    Public Sub NewFolder_RefusesAnEmptyOrExistingName()
        Directory.CreateDirectory(Folder & "old")
        cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_TV1MakeNewFolder
        mDrawPicture.m_strNodePath = Folder
        Using dlg As New frmMessage
            dlg.Show()
            dlg.txtFolderName.Text = ""
            Assert.False(dlg.btnOK.Enabled)
            dlg.txtFolderName.Text = "old"
            dlg.btnOK.PerformClick()
            Assert.True(dlg.Visible)
        End Using
        Assert.Single(Messages)
        Assert.Single(Directory.GetDirectories(Folder))
    End Sub

    ' M18: frmRegFavorite, opened from frmFavoriteFolderEdit, adds the folder at the top of a copy of
    ' the favourites for that form, up to twenty.
    <Theory>
    <InlineData(19, True)>
    <InlineData(20, False)>
    Public Sub RegFavorite_AddsAtTheTop_UpToTwenty(ByVal stored As Integer, ByVal added As Boolean)
        Dim edit = Sky_eye.My.MyProject.Forms.frmFavoriteFolderEdit
        edit.tmpRegName = Nothing
        mDrawPicture.m_FavoriteintKen = stored
        mDrawPicture.m_FavoriteRealPath = Enumerable.Range(0, stored).Select(Function(i) Folder & i & "/").ToArray()
        mDrawPicture.m_FavoriteVirtualPath = Enumerable.Range(0, stored).Select(Function(i) "v" & i).ToArray()
        mDrawPicture.m_FavoriteRegName = Enumerable.Range(0, stored).Select(Function(i) "n" & i).ToArray()
        Directory.CreateDirectory(Folder & "new")
        edit.FavoriteRegFolderPath = Folder & "new/"
        edit.FavoriteRegFolderVirtualPath = "vnew"
        Using dlg As New frmRegFavorite
            dlg.Owner = edit
            dlg.Show()
            dlg.txtRegName.Text = "新しい"
            dlg.btnOK.PerformClick()
        End Using
        Assert.Equal(If(added, DialogResult.OK, DialogResult.Cancel), mDrawPicture.m_ReturnDialog)
        Assert.Equal(If(added, 0, 1), Messages.Count)
        If added Then Assert.Equal({"新しい", "n0"}, edit.tmpRegName.Take(2)) : Assert.Equal(20, edit.tmpRegName.Length) Else Assert.Null(edit.tmpRegName)
    End Sub

    Private Shared Sub SetMain(ByVal name As String, ByVal value As Object)
        GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(Sky_eye.My.MyProject.Forms.frmMain, value)
    End Sub

    Private Shared Sub CallMain(ByVal name As String, ByVal ParamArray args() As Object)
        GetType(frmMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Sky_eye.My.MyProject.Forms.frmMain, args)
    End Sub

    ' M14: a right click (Mono raises Click for it before the popup) keeps the selection, and the
    ' popup's delete asks, removes the selected photo and closes the gap in the file list.
    <Fact>
    Public Sub Delete_FromThePopup_RemovesTheSelectedPhoto()
        MakeFile("a.jpg", "a")
        MakeFile("b.jpg", "b")
        mDrawPicture.mstrPath = Folder
        mDrawPicture.strMyFile = {"", "a.jpg", "b.jpg"}
        mDrawPicture.PicNumStorage = {0, 0, 0}
        mDrawPicture.SelectedTotalNum = 1
        SetMain("intFolderKen", 0) : SetMain("intFileKen", 2) : SetMain("intTotalKen", 2)
        SetMain("Q", New Integer() {0, 1}) : SetMain("ThumbBitmap", New Integer() {0, 0}) : SetMain("ThumbFileName", New String() {"a.jpg", "b.jpg"})
        CallMain("PicPanel_Click", Nothing, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Assert.Equal(1, mDrawPicture.SelectedTotalNum)
        Assert.True(Sky_eye.My.MyProject.Forms.frmMain.ThumbnailPicDelete(Sky_eye.My.MyProject.Forms.frmMain))
        Assert.Single(Messages)
        Assert.False(File.Exists(Folder & "a.jpg"))
        Assert.Equal("b.jpg", mDrawPicture.strMyFile(1))
        Assert.Equal(1, Sky_eye.My.MyProject.Forms.frmMain.intFileKen)
    End Sub

    ' M8 after deletes: Q keeps the old storage numbers, yet the GPS search finds the tagged photo
    ' left; once that one is deleted too, searching again finds none.
    <Fact>
    Public Sub GpsSearch_AfterDeletes_SelectsOnlyTheTaggedPhotosLeft()
        MakePhoto("a.jpg", True)
        MakePhoto("b.jpg")
        MakePhoto("c.jpg", True)
        Dim main = Sky_eye.My.MyProject.Forms.frmMain
        mDrawPicture.mstrPath = Folder
        mDrawPicture.strMyFile = {"", "a.jpg", "b.jpg", "c.jpg"}
        mDrawPicture.PicNumStorage = {0, 0, 0, 0}
        mDrawPicture.SelectedTotalNum = 1
        main.m_Csh = New CShItem With {.Path = Folder}
        SetMain("intFolderKen", 0) : SetMain("intFileKen", 3) : SetMain("intTotalKen", 3) : SetMain("FlagGPSSearchingCompleted", False)
        SetMain("Q", New Integer() {0, 1, 2}) : SetMain("ThumbBitmap", New Integer() {0, 0, 0}) : SetMain("ThumbFileName", New String() {"a.jpg", "b.jpg", "c.jpg"})
        Assert.True(main.ThumbnailPicDelete(main))
        CallMain("GPS情報検索ToolStripButton1_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1, mDrawPicture.SelectedTotalNum)
        Assert.Equal(1, mDrawPicture.PicNumStorage(1))
        Assert.True(main.ThumbnailPicDelete(main))
        Assert.False(File.Exists(Folder & "c.jpg"))
        CallMain("GPS情報検索ToolStripButton1_Click", Nothing, EventArgs.Empty)
        Assert.Equal(0, mDrawPicture.SelectedTotalNum)
    End Sub

    ' M17: the tree's rename (frmMessage) renames the folder on disk; Del_Fold asks and deletes it.
    <Fact>
    Public Sub FolderRename_ThenDelete()
        Directory.CreateDirectory(Folder & "old")
        MakeFile("old/x.jpg", "x")
        cPublicVar.m_FlagMessagefrm = cPublicVar.MessageFrom.mm_TV1FolderReName
        mDrawPicture.m_strNodePath = Folder & "old"
        ' OK with the name unchanged just closes the dialog, with no message.
        Using dlg As New frmMessage
            dlg.Show()
            dlg.btnOK.PerformClick()
            Assert.False(dlg.Visible)
        End Using
        Assert.Empty(Messages)
        ' A change of letter case alone still renames.
        Using dlg As New frmMessage
            dlg.Show()
            dlg.txtFolderName.Text = "Old"
            dlg.btnOK.PerformClick()
        End Using
        Assert.Equal("Old", Path.GetFileName(Directory.GetDirectories(Folder).Single()))
        mDrawPicture.m_strNodePath = Folder & "Old"
        Using dlg As New frmMessage
            dlg.Show()
            dlg.txtFolderName.Text = "new"
            dlg.btnOK.PerformClick()
        End Using
        Assert.False(Directory.Exists(Folder & "old"))
        Assert.Equal("x", File.ReadAllText(Folder & "new/x.jpg"))
        Messages.Clear()
        mDrawPicture.Del_Fold(Folder & "new", True)
        Assert.Single(Messages)
        Assert.False(Directory.Exists(Folder & "new"))
    End Sub

    ' M17: a folder copied to the clipboard is pasted, with its photos, into another folder.
    <Fact>
    Public Sub FolderPaste_CopiesTheFolderWithItsPhotos()
        Directory.CreateDirectory(Folder & "src")
        Directory.CreateDirectory(Folder & "dest")
        MakeFile("src/x.jpg", "x")
        CallMain("SetClipBoard", New String() {Folder & "src"}, DragDropEffects.Copy)
        CallMain("FileFolderPaste", Folder & "dest" & Path.DirectorySeparatorChar)
        Assert.Equal("x", File.ReadAllText(Folder & "dest/src/x.jpg"))
        Assert.True(File.Exists(Folder & "src/x.jpg"))
        ' Photos on a clipboard with no drop effect (as other programs leave it) are copied, not moved.
        Clipboard.SetDataObject(New DataObject(DataFormats.FileDrop, New String() {Folder & "src/x.jpg"}))
        mDrawPicture.mstrPath = Folder & "src" & Path.DirectorySeparatorChar
        Sky_eye.My.MyProject.Forms.frmMain.m_Csh = New CShItem With {.Path = mDrawPicture.mstrPath}
        CallMain("FileFolderPaste", Folder & "dest" & Path.DirectorySeparatorChar)
        Assert.Equal("x", File.ReadAllText(Folder & "dest/x.jpg"))
        Assert.True(File.Exists(Folder & "src/x.jpg"))
    End Sub

    ' M18: frmFavoriteFolderEdit moves an entry up and removes one; closing writes the list back.
    <Fact>
    Public Sub FavoriteEdit_MovesUpAndRemoves()
        mDrawPicture.m_FavoriteintKen = 3
        mDrawPicture.m_FavoriteRealPath = {Folder, Folder, Folder}
        mDrawPicture.m_FavoriteVirtualPath = {"v0", "v1", "v2"}
        mDrawPicture.m_FavoriteRegName = {"n0", "n1", "n2"}
        Using dlg As New frmFavoriteFolderEdit
            dlg.Show()
            dlg.ListView1.Items(2).Selected = True
            dlg.cmdUpper.PerformClick()
            dlg.ListView1.Items(0).Selected = True
            dlg.cmdDelete.PerformClick()
            dlg.btnClose.PerformClick()
        End Using
        Assert.Equal(2, mDrawPicture.m_FavoriteintKen)
        Assert.Equal({"n2", "n1"}, mDrawPicture.m_FavoriteRegName)
        Assert.Equal({"v2", "v1"}, mDrawPicture.m_FavoriteVirtualPath)
    End Sub

    ' M24: the details list names each photo of a catalog with its date (read back through the
    ' callback), and deleting the selected row takes it out of the catalog.
    <Fact>
    Public Sub CatalogInfo_ListsNameAndDate_DeletesTheSelected()
        Dim catalog As String = Folder & "0000001.phm"
        Dim handle As Integer
        mDrawPicture.WriteOpenCatalogFile(catalog, Folder, 1, 40, 30, handle)
        Using bmp As New Bitmap(64, 48)
            bmp.Save(Folder & "写真.jpg", Imaging.ImageFormat.Jpeg)
        End Using
        mDrawPicture.SaveCatalogThumbnail("写真.jpg", 0, GdiHandles.AddHandle(New Bitmap(40, 30)), 64, 48, 24, 40, 30, handle)
        mDrawPicture.WriteCloseCatalogFile(handle)
        mDrawPicture.CatalogInfoCallFrom = mDrawPicture.CallFromWhere.From_CatalogTable
        Sky_eye.My.MyProject.Forms.frmCatalogTable.emCatalogFilePath = catalog
        Sky_eye.My.MyProject.Forms.frmCatalogTable.emstrFolderPath = Folder
        Dim dlg = Sky_eye.My.MyProject.Forms.frmCatalogInfo
        dlg.Show()
        Application.DoEvents()
        Dim row = dlg.ListView1.Items(0)
        Assert.Equal("写真.jpg", row.Text)
        Assert.StartsWith(File.GetLastWriteTime(Folder & "写真.jpg").ToString("yyyy"), row.SubItems(2).Text)
        dlg.cmdDelete.PerformClick()
        Assert.Empty(dlg.ListView1.Items)
        dlg.Close()
        Dim n, w, h As Integer
        mDrawPicture.GetCatalogThumbInfo(catalog, n, w, h)
        Assert.Equal(0, n)
    End Sub

    ' M26: the reset deletes Map.ini and FavoriteFolderFile.ini and marks the settings as deleted,
    ' so closing the main window writes nothing back.
    <Fact>
    Public Sub SettingFileDelete_DeletesBothFiles()
        Try
            Dim settings As String = mDrawPicture.GetSettingFileFolderPath() & Path.DirectorySeparatorChar
            File.WriteAllText(settings & "Map.ini", "x")
            File.WriteAllText(settings & "FavoriteFolderFile.ini", "0")
            Using dlg As New SettingFileDelete
                dlg.Show()
                dlg.btnSettingFileDelete.PerformClick()
            End Using
            Assert.Empty(Directory.GetFiles(settings))
            Assert.True(cPublicVar.m_FlagSettingFileDeleted)
        Finally
            cPublicVar.m_FlagSettingFileDeleted = False
        End Try
    End Sub
End Class
