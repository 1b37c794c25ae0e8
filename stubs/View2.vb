' Stand-in for View2.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:207
    Public Function IsIDOKEIDOInfoExists(ByVal FileSTR As String) As Integer
        Throw New NotImplementedException("IsIDOKEIDOInfoExists")
    End Function

    ' mDrawPicture.vb:208
    Public Function GetGPSIDOKEIDO(ByVal lpFileName As String, ByRef strIDOKEIDO As String) As Integer
        Throw New NotImplementedException("GetGPSIDOKEIDO")
    End Function

    ' mDrawPicture.vb:213
    Public Function JPGPictureDraw(ByVal FileSTR As String, ByRef hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal flags As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer, ByRef Orientation As Integer) As Integer
        Throw New NotImplementedException("JPGPictureDraw")
    End Function

    ' mDrawPicture.vb:214
    Public Function GetTimeInfo(ByVal FileSTR As String, ByRef strTimeInfo As String) As Integer
        Throw New NotImplementedException("GetTimeInfo")
    End Function

    ' mDrawPicture.vb:217
    Public Function PointerOfIShellFolder(ByVal isf As ShellDll.IShellFolder) As Integer
        Throw New NotImplementedException("PointerOfIShellFolder")
    End Function

    ' mDrawPicture.vb:218
    Public Function PointerOfInteger(ByRef intVal As Integer) As Integer
        Throw New NotImplementedException("PointerOfInteger")
    End Function

    ' mDrawPicture.vb:219
    Public Function PointerOfByte(ByRef intVal As Byte) As Integer
        Throw New NotImplementedException("PointerOfByte")
    End Function

    ' mDrawPicture.vb:222
    Public Function JPGInfo(ByVal FileSTR As String, ByVal OffSet As Integer, ByVal Mode As Integer, ByRef Info As PictureInfo) As Integer
        Throw New NotImplementedException("JPGInfo")
    End Function

    ' mDrawPicture.vb:235
    Public Function GetExifInfo(ByVal FileSTR As String, ByRef strExif As String) As Integer
        Throw New NotImplementedException("GetExifInfo")
    End Function

    ' mDrawPicture.vb:236
    Public Function GetJPEGFileInfo(ByVal FileSTR As String, ByRef strJPEGFile As String) As Integer
        Throw New NotImplementedException("GetJPEGFileInfo")
    End Function

    ' mDrawPicture.vb:239
    Public Function ReadOpenCatalogFile(ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
        Throw New NotImplementedException("ReadOpenCatalogFile")
    End Function

    ' mDrawPicture.vb:240
    Public Function CatalogFileUnMap() As Integer
        Throw New NotImplementedException("CatalogFileUnMap")
    End Function

    ' mDrawPicture.vb:241
    Public Function GetCatalogThumbNail(ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef biCount As Integer) As Integer
        Throw New NotImplementedException("GetCatalogThumbNail")
    End Function

    ' mDrawPicture.vb:242
    Public Function DeleteCatalogThumbNail(ByVal lpFileName As String, ByVal CatalogFilePath As String) As Integer
        Throw New NotImplementedException("DeleteCatalogThumbNail")
    End Function

    ' mDrawPicture.vb:244
    Public Function GetCatalogInfo(ByVal buf As String, ByVal lpCatalogCallback As CatalogCallBackDelegate) As Integer
        Throw New NotImplementedException("GetCatalogInfo")
    End Function

    ' mDrawPicture.vb:250
    Public Function CatalogFileReWrite(ByVal CatalogFilePath As String, ByVal strFolderPath As String) As Integer
        Throw New NotImplementedException("CatalogFileReWrite")
    End Function

    ' mDrawPicture.vb:251
    Public Function GetCatalogThumbInfo(ByVal CatalogFilePath As String, ByRef ThumbNum As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
        Throw New NotImplementedException("GetCatalogThumbInfo")
    End Function

    ' mDrawPicture.vb:252
    Public Function SaveThumbnail(ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
        Throw New NotImplementedException("SaveThumbnail")
    End Function

    ' mDrawPicture.vb:253
    Public Function WriteOpenCatalogFile(ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByRef Handle As Integer) As Integer
        Throw New NotImplementedException("WriteOpenCatalogFile")
    End Function

    ' mDrawPicture.vb:254
    Public Function WriteCloseCatalogFile(ByVal Handle As Integer) As Integer
        Throw New NotImplementedException("WriteCloseCatalogFile")
    End Function

    ' mDrawPicture.vb:255
    Public Function SaveForAppendThumbnail(ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer
        Throw New NotImplementedException("SaveForAppendThumbnail")
    End Function

    ' mDrawPicture.vb:258
    Public Function SaveBmpAsJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal pszCopyFileName As String, ByVal ResX As Integer, ByVal ResY As Integer, ByVal Quality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean, ByVal FlagSaveExif As Boolean, ByVal FlagThumbnail As Boolean, ByVal SubSampling As cPublicVar.EnumSubSampling, ByVal Progression As Integer) As Integer
        Throw New NotImplementedException("SaveBmpAsJpeg")
    End Function

    ' mDrawPicture.vb:262
    Public Function IsExifThumbnailExist(ByVal FileSTR As String) As Boolean
        Throw New NotImplementedException("IsExifThumbnailExist")
    End Function

    ' mDrawPicture.vb:263
    Public Function AddExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String, ByVal ThumbnailFileSTR As String) As Boolean
        Throw New NotImplementedException("AddExifThumbnail")
    End Function

    ' mDrawPicture.vb:264
    Public Function RemoveExifThumbnail(ByVal SrcFileSTR As String, ByVal DestFileSTR As String) As Boolean
        Throw New NotImplementedException("RemoveExifThumbnail")
    End Function

    ' mDrawPicture.vb:265
    Public Function SaveJpeg(ByVal pszFileName As String, ByVal hBitmap As Integer, ByVal ResX As Integer, ByVal Quality As Integer, ByVal SubSampling As cPublicVar.EnumSubSampling) As Integer
        Throw New NotImplementedException("SaveJpeg")
    End Function

    ' mDrawPicture.vb:266
    Public Function GetVer8LicenseVersion(ByVal srcPassWord As String, ByRef tmpLicenseVersion As cPublicVar.EnumLicenseVersion) As Boolean
        Throw New NotImplementedException("GetVer8LicenseVersion")
    End Function

    ' mDrawPicture.vb:291
    Public Function AddExifGPS(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByRef gpsdata As cGPS.GPSDATA) As Integer
        Throw New NotImplementedException("AddExifGPS")
    End Function

    ' mDrawPicture.vb:292
    Public Function RemoveExif(ByVal srcFileSTR As String, ByVal outFileSTR As String, ByVal IFDType As cGPS.IFD_TYPE) As Integer
        Throw New NotImplementedException("RemoveExif")
    End Function

    ' mDrawPicture.vb:293
    Public Function DeleteExifBuffer() As Boolean
        Throw New NotImplementedException("DeleteExifBuffer")
    End Function

    ' mDrawPicture.vb:294
    Public Function HasExifGPSInfo(ByVal FileSTR As String) As Integer
        Throw New NotImplementedException("HasExifGPSInfo")
    End Function

    ' mDrawPicture.vb:295
    Public Function SetExifBuffer() As Boolean
        Throw New NotImplementedException("SetExifBuffer")
    End Function
End Module
