Imports System.Reflection

' The main window's browsing (issue 10, part a) through the program's own routines, on a main
' window started as the program starts it, with its settings in a folder of its own.
Public Class MainWindowTests
    Inherits ProgramTest
    Implements IClassFixture(Of MainWindowTests.Started)

    ' One start for the class: a settings folder, and photos in a/ (three, and a folder sub/) and b/ (one).
    ' At the class's end the main window closes, XDG_CONFIG_HOME is put back and the folder deleted.
    Public Class Started
        Implements IDisposable
        Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "mwt" & Guid.NewGuid().ToString("N"))
        Private ReadOnly OldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

        Public Sub New()
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
            Directory.CreateDirectory(Path.Combine(Root, "a", "sub"))
            Directory.CreateDirectory(Path.Combine(Root, "b"))
            For Each name As String In {"a/p1.jpg", "a/p2.jpg", "a/p3.jpg", "b/q1.jpg"}
                Using bmp As New Bitmap(160, 120)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.SteelBlue)
                    End Using
                    bmp.Save(Path.Combine(Root, name), Imaging.ImageFormat.Jpeg)
                End Using
            Next
            ' The start warns that View2.dll is not beside the test runner; the warning is closed.
            AddHandler Closer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If f.GetType().Name = "MessageBoxForm" Then f.Close()
                                        Next
                                    End Sub
            Closer.Start()
            ' As the program's start does: the handle first, so that Mono runs the load once.
            Dim handle As IntPtr = Form.Handle
            Form.Show()
            Application.DoEvents()
        End Sub

        Private ReadOnly Closer As New Timer With {.Interval = 300}

        Public ReadOnly Property Form As frmMain
            Get
                Return Sky_eye.My.MyProject.Forms.frmMain
            End Get
        End Property

        ' Selects a folder in the tree as the program does after a refresh.
        Public Sub Go(ByVal folder As String)
            Dim rel As IntPtr
            Form.TV1DoSelect(mDrawPicture.GetPIDLNames(mDrawPicture.GetPIDL(folder, rel)), True)
            Application.DoEvents()
        End Sub

        Public Function Dir(ByVal name As String) As String
            Return Path.Combine(Root, name) & Path.DirectorySeparatorChar
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                Form.Close()
                Closer.Dispose()
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", OldConfig)
                Directory.Delete(Root, True)
            End Try
        End Sub
    End Class

    Private ReadOnly S As Started

    Public Sub New(ByVal started As Started)
        MyBase.New(Path.Combine(started.Root, "config"))
        S = started
        S.Go(S.Dir("a"))
    End Sub

    Private Sub Handler(ByVal name As String, ByVal e As EventArgs)
        GetType(frmMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(S.Form, {S.Form.PicPanel, e})
        Application.DoEvents()
    End Sub

    Private Function F(ByVal name As String) As Object
        Return GetType(frmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(S.Form)
    End Function

    ' A click on the thumbnail in the given cell, as PicPanel's mouse handlers take it.
    Private Sub ClickCell(ByVal cell As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, F("HBT") + cell * (F("MyW") + F("HBT")) + F("MyW") \ 2, F("VBT") + F("MyH") \ 2, 0)
        Handler("PicPanel_MouseDown", e)
        Handler("PicPanel_MouseUp", e)
    End Sub

    Private ReadOnly Property CatalogTable As String
        Get
            Return Path.Combine(S.Root, "config", "Sky-eye", "Thumb", "CatalogTable.lst")
        End Get
    End Property

    ' The start and exit: closing writes Map.ini with the shown folder; the next start selects it again.
    <Fact>
    Public Sub ExitWritesMapIniAndTheNextStartRestoresTheFolder()
        S.Form.閉じるToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Assert.Contains(S.Dir("a").TrimEnd(Path.DirectorySeparatorChar), File.ReadAllText(Path.Combine(S.Root, "config", "Sky-eye", "Map.ini")))
        mDrawPicture.mstrPath = String.Empty
        S.Form.Show()
        Application.DoEvents()
        Assert.Equal(S.Dir("a"), mDrawPicture.mstrPath)
        Assert.Equal({"p1.jpg", "p2.jpg", "p3.jpg"}, mDrawPicture.strMyFile.Skip(1).Take(3))
    End Sub

    ' M1: a folder's thumbnails are listed by name after its folders, and its cache is entered in the catalog table.
    <Fact>
    Public Sub BrowsingAFolderListsItsPhotosAndFillsTheCache()
        Assert.Equal(1, S.Form.intFolderKen)
        Assert.Equal(3, S.Form.intFileKen)
        Assert.Contains(S.Dir("a"), File.ReadAllLines(CatalogTable))
        Assert.NotEmpty(Directory.GetFiles(Path.GetDirectoryName(CatalogTable), "*.phm"))
    End Sub

    ' M2 and the history list: up, back and forward walk the folders visited; back is off at the oldest.
    <Fact>
    Public Sub UpBackAndForwardWalkTheHistory()
        S.Form.一つ上の階層へToolStripButton1.PerformClick()
        Application.DoEvents()
        Assert.Equal(S.Dir("").TrimEnd(Path.DirectorySeparatorChar), mstrPath.TrimEnd(Path.DirectorySeparatorChar))
        S.Form.戻るToolStripButton1.PerformClick()
        Application.DoEvents()
        Assert.Equal(S.Dir("a"), mstrPath)
        S.Form.進むToolStripButton1.PerformClick()
        Application.DoEvents()
        Assert.Equal(S.Dir("").TrimEnd(Path.DirectorySeparatorChar), mstrPath.TrimEnd(Path.DirectorySeparatorChar))
        Assert.False(S.Form.進むToolStripButton1.Enabled)
    End Sub

    ' M3: the tree refresh shows a folder made since; the full refresh drops this folder's cache and builds it again.
    <Fact>
    Public Sub RefreshesShowNewFoldersAndRebuildTheCache()
        Directory.CreateDirectory(Path.Combine(S.Root, "a", "sub2"))
        S.Form.フォルダツリー表示更新ToolStripButton1.PerformClick()
        Application.DoEvents()
        S.Form.Tv1.SelectedNode.Expand()
        Assert.Contains("sub2", S.Form.Tv1.SelectedNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Dim phm As String = Directory.GetFiles(Path.GetDirectoryName(CatalogTable), "*.phm").Single(Function(f) File.GetLastWriteTime(f) > Date.Now.AddMinutes(-1))
        File.SetLastWriteTime(phm, New Date(2000, 1, 1))
        S.Form.mnuPerfectRefresh.PerformClick()
        Assert.True(File.GetLastWriteTime(phm) > New Date(2000, 1, 2))
        Directory.Delete(Path.Combine(S.Root, "a", "sub2"))
    End Sub

    ' M3: stop during loading leaves the rest unloaded and offers resume; resume loads them.
    <Fact>
    Public Sub StopAndResumeLoading()
        S.Form.BeginInvoke(New MethodInvoker(Sub() S.Form.btnBreak.PerformClick()))
        S.Form.mnuPerfectRefresh.PerformClick()
        Assert.Equal("読込再開!", S.Form.btnBreak.Text)
        Assert.Contains(0, {1, 2, 3}.Select(Function(i) CInt(F("ThumbBitmap")(F("Q")(i)))))
        S.Form.btnBreak.PerformClick()
        Application.DoEvents()
        Assert.DoesNotContain(0, {1, 2, 3}.Select(Function(i) CInt(F("ThumbBitmap")(F("Q")(i)))))
    End Sub

    ' M4: enlarge and shrink step the thumbnail size; shrink is off again at the smallest.
    <Fact>
    Public Sub EnlargeAndShrinkStepTheSize()
        Dim w As Integer = F("MyW")
        S.Form.拡大ToolStripMenuItem.PerformClick()
        Assert.True(F("MyW") > w)
        S.Form.縮小ToolStripMenuItem.PerformClick()
        Assert.Equal(w, F("MyW"))
        Assert.Equal(m_UDValue = 0, Not S.Form.縮小ToolStripButton1.Enabled)
    End Sub

    ' M5: the photo-count button switches the counts in the tree off and on, and the setting is kept.
    <Fact>
    Public Sub PhotoCountsSwitchOffAndOn()
        Dim count As Func(Of Integer) = Function() CType(S.Form.Tv1.SelectedNode.Tag, CShItem).PicNumInFolder
        S.Form.CheckShowPicNum.PerformClick()
        Assert.False(m_FlagShowPicNumOnOff)
        Assert.Equal(-1, count())
        S.Form.CheckShowPicNum.PerformClick()
        Assert.True(m_FlagShowPicNumOnOff)
        Assert.Equal(3, count())
    End Sub

    ' M6: the Exif-thumbnail choice is taken into use, checked in the menu and kept in Map.ini.
    <Fact>
    Public Sub ExifThumbnailChoiceIsKept()
        S.Form.Exifサムネイルを使用するToolStripMenuItem.PerformClick()
        Assert.True(m_FlagUseExifPic)
        Assert.True(S.Form.Exifサムネイルを使用するToolStripMenuItem.Checked)
        cPublicVar.WriteMapFile()
        Assert.Equal("True", File.ReadAllLines(Path.Combine(S.Root, "config", "Sky-eye", "Map.ini"))(6))
        S.Form.Exifサムネイルを使用しないToolStripMenuItem.PerformClick()
        Assert.False(m_FlagUseExifPic)
    End Sub

    ' M7: a click selects one photo, select all takes every photo, select none clears them.
    <Fact>
    Public Sub ClickSelectAllAndNone()
        ClickCell(2)
        Assert.Equal(1, SelectedTotalNum)
        S.Form.サムネイル全選択ToolStripButton1.PerformClick()
        Assert.Equal(3, SelectedTotalNum)
        S.Form.サムネイル全解除ToolStripButton1.PerformClick()
        Assert.Equal(0, SelectedTotalNum)
    End Sub

    ' M12: the selected photo goes to the clipboard as an image of its own size, one that stays
    ' usable after the copy.
    <Fact>
    Public Sub CopyPutsTheSelectedPhotoOnTheClipboard()
        ClickCell(1)
        S.Form.クリップボードにコピーToolStripMenuItem.PerformClick()
        Assert.Equal(New Size(160, 120), HeldClipboardImage().Size)
    End Sub

    ' M28: the version dialog opens from the help menu and closes.
    <Fact>
    Public Sub VersionDialogOpens()
        Dim shown As Boolean
        S.Form.BeginInvoke(New MethodInvoker(Sub()
                                                 shown = Sky_eye.My.MyProject.Forms.frmVersion.Visible
                                                 Sky_eye.My.MyProject.Forms.frmVersion.Close()
                                             End Sub))
        S.Form.バージョン情報ToolStripMenuItem.PerformClick()
        Assert.True(shown)
    End Sub

    ' M28: the home page goes to the desktop's xdg-open (here a script first on PATH that notes its
    ' argument), and the program goes on.
    <Fact>
    Public Sub HomePageGoesToXdgOpen()
        Dim bin As String = Path.Combine(S.Root, "bin"), noted As String = Path.Combine(S.Root, "opened.txt")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & noted & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & oldPath)
        Try
            S.Form.ホームページに移動ToolStripMenuItem.PerformClick()
            Dim waited As Stopwatch = Stopwatch.StartNew()
            While Not File.Exists(noted) AndAlso waited.ElapsedMilliseconds < 10000 : Threading.Thread.Sleep(50) : End While
            Assert.Equal("http://www.vendor-site.example/", File.ReadAllText(noted).Trim())
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Sub

    ' M16: photos dropped onto the panel, one with a name the folder has (overwritten) before a new
    ' one: the new name follows the folder's photo.
    <Fact>
    Public Sub DropOntoThePanelAddsTheNewNameAfterAnExistingOne()
        Dim dropped As String = S.Dir("dropped"), dest As String = S.Dir("d")
        Directory.CreateDirectory(dropped)
        Directory.CreateDirectory(dest)
        For Each name As String In {dest & "d1.jpg", dropped & "d1.jpg", dropped & "n.jpg"}
            File.Copy(S.Dir("b") & "q1.jpg", name)
        Next
        S.Go(dest)
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each f As frmPicOverWrite In Application.OpenForms.OfType(Of frmPicOverWrite)().ToArray()
                                        DirectCast(f.Controls.Find("btnOverWrite", True)(0), Button).PerformClick()
                                    Next
                                End Sub
        answer.Start()
        GetType(frmMain).GetMethod("DragDropPictureShow", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(S.Form, {New String() {dropped & "d1.jpg", dropped & "n.jpg"}, DragDropEffects.Copy})
        answer.Dispose()
        Assert.Equal(2, S.Form.intFileKen)
        Assert.Equal({"d1.jpg", "n.jpg"}, mDrawPicture.strMyFile.Skip(1).Take(2))
    End Sub

    ' M17: a folder tile's cut / copy / paste acts on the folder whose name the tile shows, with the
    ' folders made in an order other than their names' order.
    <Fact>
    Public Sub FolderTileActsOnTheFolderItShows()
        For Each name As String In {"m", "b", "x", "a", "q", "f", "k", "c"}
            Directory.CreateDirectory(Path.Combine(S.Root, "c", name))
        Next
        S.Go(S.Dir("c"))
        Dim names As String() = F("ThumbFileName"), shown As Integer() = F("Q")
        For i = 0 To 7
            GetType(frmMain).GetField("FolderLabelNameIndex", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(S.Form, i)
            Dim target = GetType(frmMain).GetMethod("GetTargetFolderPath", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(S.Form, {frmMain.FolderEditFrom.FromThumbNail})
            Assert.Equal(S.Dir("c") & names(shown(i)), target)
        Next
    End Sub

    ' M1: selecting a tree folder passes its path through DirectoryExists before thumbnails are
    ' listed; a trailing separator is dropped, but the root itself keeps it and still exists.
    <Fact>
    Public Sub FolderCheckKeepsTheRootAndDropsATrailingSeparator()
        Dim dir As String = S.Dir("a")
        Assert.True(mDrawPicture.DirectoryExists(Path.GetPathRoot(dir), False))
        Assert.True(mDrawPicture.DirectoryExists(dir, False))
        Assert.False(mDrawPicture.DirectoryExists(dir & "x", False))
        Assert.False(mDrawPicture.DirectoryExists(String.Empty, False))
    End Sub

End Class
