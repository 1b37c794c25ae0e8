Imports System.Text

Public Class SettingsTests
    Inherits ProgramTest

    ' The settings folder: under the application-data folder, a folder of the test's own (see ProgramTest).
    Private Shared Function SettingsFolder() As String
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar
        Return cPublicVar.GetInitialFileFolderPath()
    End Function

    ' Map.ini is read by frmMain's load field by field, each version gate continuing at the index the
    ' last one left; the file written on close must put every value where that walk finds it.
    <Fact>
    Public Sub WriteMapFile_PutsEveryValueWhereTheLoadReadsIt()
        Dim folder As String = SettingsFolder()
        cPublicVar.m_TreeViewRealNodePath = "/写真/旅行"
        cPublicVar.m_MapType = "satellite"
        cPublicVar.m_GoogleMapSizeIndex = EnumThumbNailSize.MM_Size6
        cGPXData.m_strGPXFolderPath = "/データ/GPX"
        mDrawPicture.m_ImageViewLeft2 = 321
        cPublicVar.m_GoogleAPIKey = "key-123"
        cPublicVar.m_OldDensiMapKind = EnumMapKind.MM_Pale
        Dim shownUnit As EnumDegUnit = cPublicVar.m_DegUnit
        cPublicVar.m_DegUnit = EnumDegUnit.MM_D
        cPublicVar.m_frmGPSAddLeft = 77
        cPublicVar.m_frmGPSAddTop = 88

        cPublicVar.WriteMapFile()

        Dim lines() As String = File.ReadAllLines(Path.Combine(folder, "Map.ini"), Encoding.GetEncoding("shift_jis"))
        ' The version line opens every gate of the reader (string comparison, as the reader does).
        Assert.True(lines(0).ToLower >= "Ver2.17".ToLower)
        Assert.Equal("/写真/旅行", lines(3))
        Assert.Equal(EnumThumbNailSize.MM_Size6, CType(Val(lines(23)), EnumThumbNailSize))
        Assert.Equal("SATELLITE", lines(29))
        ' After the eight GPX fields the path is read with GetShiftJISWordText, which moves on a line.
        Dim line As Integer = 50
        Assert.Equal("/データ/GPX", cPublicVar.RemoveEndPathSeparator(cPublicVar.GetShiftJISWordText(line, lines)))
        Assert.Equal(321, CInt(Val(lines(line + 1))))
        Assert.Equal("key-123", lines(68))
        Assert.Equal(EnumMapKind.MM_Pale, CType(Val(lines(74)), EnumMapKind))
        Assert.Equal(EnumDegUnit.MM_D, CType(Val(lines(75)), EnumDegUnit))
        Assert.Equal({"77", "88"}, {lines(76), lines(77)})
        Assert.Equal(78, lines.Length)
        cPublicVar.m_DegUnit = shownUnit
    End Sub

    <Fact>
    Public Sub FavoriteFolderFile_SurvivesWriteAndRead_MissingFileGivesNone()
        SettingsFolder()
        cPublicVar.ReadFavoriteFolderFile()
        Assert.Equal(0, mDrawPicture.m_FavoriteintKen)

        mDrawPicture.m_FavoriteintKen = 2
        mDrawPicture.m_FavoriteRealPath = {"/写真/2024", "/tmp/b"}
        mDrawPicture.m_FavoriteVirtualPath = {"PC\写真\2024", "PC\tmp\b"}
        mDrawPicture.m_FavoriteRegName = {"お気に入り", "B"}
        cPublicVar.WriteFavoriteFolderFile()
        mDrawPicture.m_FavoriteintKen = 0
        mDrawPicture.m_FavoriteRegName = Nothing

        cPublicVar.ReadFavoriteFolderFile()
        Assert.Equal(2, mDrawPicture.m_FavoriteintKen)
        Assert.Equal({"/写真/2024", "/tmp/b"}, mDrawPicture.m_FavoriteRealPath)
        Assert.Equal({"PC\写真\2024", "PC\tmp\b"}, mDrawPicture.m_FavoriteVirtualPath)
        Assert.Equal({"お気に入り", "B"}, mDrawPicture.m_FavoriteRegName)
    End Sub

    <Fact>
    Public Sub SafelyDeleteAndRename_KeepTheirRules()
        Dim dir As String = NewTempFolder("skyeye-files-")
        Dim a As String = Path.Combine(dir, "a.jpg"), b As String = Path.Combine(dir, "b.jpg")
        File.WriteAllText(a, "a")
        File.WriteAllText(b, "b")

        ' A rename onto a name that is taken fails and leaves both files.
        Assert.False(cPublicVar.SafelyFileReName(a, "b.jpg", False))
        Assert.Equal("b", File.ReadAllText(b))
        ' Delete, then rename into the freed name.
        Assert.True(cPublicVar.SafelyFileDelete(b))
        Assert.True(cPublicVar.SafelyFileReName(a, "b.jpg", False))
        Assert.Equal("a", File.ReadAllText(b))
        Assert.False(File.Exists(a))
        ' A file that is already gone counts as deleted; a missing file cannot be renamed.
        Assert.True(cPublicVar.SafelyFileDelete(a))
        Assert.False(cPublicVar.SafelyFileReName(a, "c.jpg", False))
    End Sub

    ' With no photo selected the map / Google Earth commands ask first and read the answer from ReturnDialog.
    <Fact>
    Public Sub Exclamation_LeavesTheAnswer_ClosingIsNo()
        Using f As New frmExclamation()
            f.Show()
            f.btnYes.PerformClick()
            Assert.Equal(DialogResult.Yes, mDrawPicture.ReturnDialog)
        End Using
        Using f As New frmExclamation()
            f.Show()
            f.Close()
            Assert.Equal(DialogResult.No, mDrawPicture.ReturnDialog)
        End Using
    End Sub

End Class
