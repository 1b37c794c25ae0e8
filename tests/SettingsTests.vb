Imports System.Text

Public Class SettingsTests
    Inherits ProgramTest

    ' The settings folder lives under the application-data folder, which Mono takes from XDG_CONFIG_HOME.
    Private Shared Function UseTempSettingsFolder() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "skyeye-settings-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(root)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", root)
        mDrawPicture.strPathSeparatorChar = Path.DirectorySeparatorChar
        Return cPublicVar.GetInitialFileFolderPath()
    End Function

    ' Map.ini is read by frmMain's load field by field, each version gate continuing at the index the
    ' last one left; the file written on close must put every value where that walk finds it.
    <Fact>
    Public Sub WriteMapFile_PutsEveryValueWhereTheLoadReadsIt()
        Dim folder As String = UseTempSettingsFolder()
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
        UseTempSettingsFolder()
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

    ' The GSI page takes layer, name and tile extension of the kind picked in ComboMapKind (index = kind - 1).
    <Theory>
    <InlineData(0, "std", "png")>
    <InlineData(1, "seamlessphoto", "jpg")>
    <InlineData(2, "pale", "png")>
    Public Sub GsiLayer_FollowsTheComboIndex(comboIndex As Integer, layer As String, ext As String)
        cPublicVar.m_MapKind = CType(comboIndex + 1, EnumMapKind)
        Assert.Equal(layer, cPublicVar.GetDensiMapKind())
        Assert.Equal(ext, cPublicVar.GetDensiExt())
        Assert.Equal(frmGoogleMapComboItems(comboIndex), cPublicVar.GetDensiParam())
    End Sub

    Private Shared ReadOnly frmGoogleMapComboItems() As String = {"標準地図", "航空写真", "淡色地図"}

    <Fact>
    Public Sub MapType_UnknownBecomesRoadmap_ReportedTypeIsUpperCased()
        Assert.Equal("SATELLITE", cPublicVar.IsMapTypeValid("satellite"))
        Assert.Equal("ROADMAP", cPublicVar.IsMapTypeValid("moon"))
        Assert.Equal("ROADMAP", cPublicVar.IsMapTypeValid(Nothing))
    End Sub

    <Fact>
    Public Sub SafelyDeleteAndRename_KeepTheirRules()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "skyeye-files-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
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

    ' Colours are kept as Win32 COLORREF (&H00BBGGRR), as RGB() makes them.
    <Fact>
    Public Sub ColorRef_RoundTripsThroughColor()
        Dim c As Color = cPublicVar.ToColor(RGB(10, 20, 30))
        Assert.Equal({10, 20, 30}, {CInt(c.R), CInt(c.G), CInt(c.B)})
        Assert.Equal(&H1E140A, cPublicVar.FromColor(Color.FromArgb(10, 20, 30)))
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
