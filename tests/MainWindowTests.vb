' The main window's browsing (issue 10, part a) through the program's own routines.
Public Class MainWindowTests

    Public Sub New()
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar.ToString()
    End Sub

    ' M1: selecting a tree folder passes its path through DirectoryExists before thumbnails are
    ' listed; a trailing separator is dropped, but the root itself keeps it and still exists.
    <Fact>
    Public Sub FolderCheckKeepsTheRootAndDropsATrailingSeparator()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "mwt" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            Assert.True(mDrawPicture.DirectoryExists(Path.GetPathRoot(dir), False))
            Assert.True(mDrawPicture.DirectoryExists(dir & Path.DirectorySeparatorChar, False))
            Assert.False(mDrawPicture.DirectoryExists(dir & "x", False))
            Assert.False(mDrawPicture.DirectoryExists(String.Empty, False))
        Finally
            Directory.Delete(dir)
        End Try
    End Sub

End Class
