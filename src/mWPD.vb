' Helpers for portable devices reached through Windows Portable Devices (WPD), and for HEIC/WebP
' images read or written with ImageMagick. IsWPD, GetWPDFolderID and DeleteSelectedWPDFile share
' one pattern: refresh the device list, pick the first device whose ID appears inside a shell path
' that starts with "::{", open it, enumerate one folder's children one ID at a time, classify each
' child with WrapObject, and close the device in a Finally block. DeleteSelectedWPDFile takes its
' folder from frmMain.m_Csh and its file names from the selection arrays PicNumStorage, strMyFile
' and SelectedTotalNum. The image functions convert between System.Drawing bitmaps, GDI bitmap
' handles and ImageMagick images. CheckPicNumStorageIfImageMagickInstalled removes HEIC entries
' from that same selection when magick.exe cannot be found.
Imports System.Runtime.InteropServices
Imports System.IO
Imports ImageMagick
Imports ImageMagick.Factories
Imports PortableDeviceApiLib
Imports System.Text

Module mWPD

#If WINDOWS_DLL Then
    ''' <summary>
    ''' Shell32 FindExecutable writes the program associated with lpFile into lpResult and returns a
    ''' status code; FindExecutableFile depends on this declaration, which is compiled only when
    ''' WINDOWS_DLL is defined.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="FindExecutable")>
    Private Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As StringBuilder) As Integer
    End Function
#End If

    ''' <summary>
    ''' The switches in this module classify objects with PortableDeviceObject.ObjectKind, not with
    ''' this enum.
    ''' </summary>
    Public Enum ObjectKind
        FOLDER
        FILE
    End Enum


    ''' <summary>
    ''' Property IDs (pid) used together with the shared property-key fmtid. WrapObject uses
    ''' WPD_OBJECT_ORIGINAL_FILE_NAME and WPD_OBJECT_CONTENT_TYPE directly; the name lookups use the
    ''' literal &amp;H4, which equals WPD_OBJECT_NAME.
    ''' </summary>
    Public Const WPD_OBJECT_ID As UInteger = 2
    Public Const WPD_OBJECT_PARENT_ID As UInteger = 3
    Public Const WPD_OBJECT_NAME As UInteger = 4
    Public Const WPD_OBJECT_CONTENT_TYPE As UInteger = 7
    Public Const WPD_OBJECT_SIZE As UInteger = 11
    Public Const WPD_OBJECT_ORIGINAL_FILE_NAME As UInteger = 12
    Public Const WPD_OBJECT_DATE_CREATED As UInteger = 18  '作成日時
    Public Const WPD_OBJECT_DATE_MODIFIED As UInteger = 19  '更新日時

    Public Const WPD_FUNCTIONAL_OBJECT_CATEGORY As UInteger = 2

    '
    ' Application
    '
    Public Const WPD_CLIENT_NAME As UInteger = 2
    Public Const WPD_CLIENT_MAJOR_VERSION As UInteger = 3
    Public Const WPD_CLIENT_MINOR_VERSION As UInteger = 4
    Public Const WPD_CLIENT_REVISION As UInteger = 5

    Public Const WPD_RESOURCE_DEFAULT As UInteger = 0
    Public Const WPD_STORAGE_FREE_SPACE_IN_BYTES As UInteger = 5

#Region "WPD共通"

    '20231205
    Public m_WPDNum As Integer = 0

#Region "Exif関連(HEICは、対象外)"

    ''' <summary>
    ''' Returns True for .heic/.heif paths and shows the warning before returning, so a caller can
    ''' stop Exif editing simply by testing the result.
    ''' </summary>
    Public Function CheckIfHEICExifFile(ByVal strFilePath As String) As Boolean

        If IsHeic(strFilePath) = True Then
            'HEICは、Exif情報の参照のみ可能
            HEICExifMessageShow()
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub HEICExifMessageShow()
        MessageBox.Show("HEIC形式の画像は、Exif情報の編集はできません。必要な場合は、HEIC→JPG変換を行い、JPGファイルに対してExif編集を実施して下さい。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub


    'Exif検索対象ファイル
    Public Function IsForExif(ByVal strFilePath As String) As Boolean

        ' The extension is upper-cased, so ".jpg" and ".JpEg" both match; a path with no extension
        ' gives an empty string and falls to Case Else.
        Select Case System.IO.Path.GetExtension(strFilePath).ToUpper
            Case ".JPG", ".JPEG"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' When magick.exe cannot be resolved, FindExecutableFile returns an empty string and
    ''' FileExists is False. In that case this method marks every selected HEIC entry with -1,
    ''' compacts the 1-based PicNumStorage array and lowers SelectedTotalNum by the number removed.
    ''' </summary>
    Public Sub CheckPicNumStorageIfImageMagickInstalled()

        Dim m_strExePath = FindExecutableFile("magick.exe")

        If My.Computer.FileSystem.FileExists(m_strExePath) = False Then
            '.heicは削除
            Dim m_strTempPicNumStorage(SelectedTotalNum - 1) As String
            Dim m_FlagExistHEIC As Boolean = False
            Dim m_Num As Integer = 0
            For i = 1 To SelectedTotalNum
                ' Each selection slot holds a value that is offset by one to index strMyFile; only
                ' an exact ".HEIC" result counts.
                If GetKAKUTYOSI(strMyFile(PicNumStorage(i) + 1)) = ".HEIC" Then
                    PicNumStorage(i) = -1
                    m_FlagExistHEIC = True
                    m_Num = m_Num + 1
                End If
            Next
            If m_FlagExistHEIC = True Then
                MessageBox.Show(".heic画像は、ImageMagickがインストールされていないのでアルバム欄に追加できません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' The scan runs from the top down, so each -1 is closed up by shifting the tail left
            ' by one. Example: slots 1..4 = [a,-1,-1,b]. At j=3 the tail shift gives [a,-1,b,b],
            ' and at j=2 it gives [a,b,b,b]. The count then drops from 4 to 2, leaving [a,b]; the
            ' stale slots past the count are ignored.
            For j = GetUbound(PicNumStorage) To 1 Step -1
                If PicNumStorage(j) = -1 Then
                    For k = j To GetUbound(PicNumStorage) - 1
                        PicNumStorage(k) = PicNumStorage(k + 1)
                    Next
                End If
            Next
            SelectedTotalNum = SelectedTotalNum - m_Num
            If SelectedTotalNum = 0 Then
                ' With nothing left selected, the deselect-all thumbnail button is clicked so the
                ' UI matches the empty selection.
                frmMain.サムネイル全解除ToolStripButton1.PerformClick()
            End If
        End If
    End Sub
#End Region

    '選択したファイルの削除
    'https://stackoverflow.com/questions/44838889/issues-deleting-file-on-mtp-android-device-using-c-sharp-powershell

    '選択したんＷＰＤファイルを削除する
    Public Sub DeleteSelectedWPDFile()

        ' Holds only a device that was actually opened, so the Finally block never closes a device
        ' whose Open failed or was never attempted.
        Dim openedDevice As WPDDevice = Nothing

        Try
            Dim m_fileName As String
            Dim m_strTempPicNumStorage(SelectedTotalNum - 1) As String

            '存在する選択ファイルを複数選択はするが
            '1つのWPDフォルダ内にある選択した複数の画像ファイルを削除する
            For i = 1 To SelectedTotalNum
                m_fileName = strMyFile(PicNumStorage(i) + 1)
                ' Names are upper-cased here and object names are upper-cased at the comparison,
                ' so the match ignores case.
                m_strTempPicNumStorage(i - 1) = m_fileName.ToUpper
            Next

            Dim portableDeviceManager As PortableDeviceApiLib.PortableDeviceManager = New PortableDeviceApiLib.PortableDeviceManagerClass()
            '最新のデバイスリストに更新する
            portableDeviceManager.RefreshDeviceList()
            Dim deviceCount As UInteger = 0
            '現在ある登録デバイス数を知る
            portableDeviceManager.GetDevices(Nothing, deviceCount)
            Dim deviceIdArray = New String(CInt(deviceCount - 1)) {}
            Dim myPortableDevices() As WPDDevice = New WPDDevice(deviceCount - 1) {}
            Dim myIndex As Integer = -1
            'デバイス数にあったデバイス配列に書き込む
            portableDeviceManager.GetDevices(deviceIdArray, deviceCount)
            For i = 0 To deviceCount - 1
                myPortableDevices(i) = New WPDDevice()
                myPortableDevices(i).DeviceID = deviceIdArray(i)
                '同じWPDの場合だけ
                If frmMain.m_Csh.Path.Contains(deviceIdArray(i)) Then
                    myIndex = i
                    Exit For
                End If
            Next

            If myIndex = -1 Then
                '該当WPD機器がない
                Exit Sub
            End If

            Dim m_params As PortableDeviceApiLib.IPortableDeviceValues = New PortableDeviceTypesLib.PortableDeviceValuesClass

            myPortableDevices(myIndex).DeviceClass = New PortableDeviceApiLib.PortableDeviceClass()

            ' Open receives an empty values collection as client information.
            myPortableDevices(myIndex).DeviceClass.Open(myPortableDevices(myIndex).DeviceID, m_params)
            openedDevice = myPortableDevices(myIndex)

            Dim content As PortableDeviceApiLib.IPortableDeviceContent = Nothing

            myPortableDevices(myIndex).DeviceClass.Content(content)
            Dim properties As PortableDeviceApiLib.IPortableDeviceProperties = Nothing
            content.Properties(properties)
            Dim values As PortableDeviceApiLib.IPortableDeviceValues = Nothing
            ' Reads the device object's name (pid &H4) into DeviceName; a COMException leaves the
            ' fallback "なし" instead of aborting the delete.
            properties.GetValues("DEVICE", Nothing, values)

            Dim m_DeviceName As String = String.Empty
            Dim key As New PortableDeviceApiLib._tagpropertykey()

            key.fmtid = New Guid(&HEF6B490D, &H5CD8, &H437A, &HAF, &HFC, &HDA, &H8B, &H60, &HEE, &H4A, &H3C)
            key.pid = &H4
            Try
                values.GetStringValue(key, m_DeviceName)
                myPortableDevices(myIndex).DeviceName = m_DeviceName
            Catch ex As COMException
                myPortableDevices(myIndex).DeviceName = "なし"
            End Try


            Dim device As WPDDevice = myPortableDevices(myIndex)

            '検索準備
            'プロパティセットを取得する
            'ストレージ配下は、コンテントタイプでフォルダかファイルか区別される
            '探索開始ストレージID
            content = Nothing
            myPortableDevices(myIndex).DeviceClass.Content(content)
            properties = Nothing
            content.Properties(properties)

            '存在するサブオブジェクトのIDをえる列挙オブジェクトを取得する
            Dim objectIds As IEnumPortableDeviceObjectIDs = Nothing
            Dim strStorageObjectID As String = frmMain.m_Csh.WPDFolderID
            ' Only direct children of frmMain.m_Csh.WPDFolderID are enumerated, so selected files
            ' in subfolders are not reached.
            content.EnumObjects(0, strStorageObjectID, Nothing, objectIds)

            Dim objectIdValue As String = String.Empty
            Dim fetchedObjects As UInteger = 0

            Do
                '一度に何個取得するか、実際の取得個数を設定する
                objectIds.[Next](1, objectIdValue, fetchedObjects)
                If fetchedObjects <= 0 Then
                    '取得なし
                    Exit Do
                End If

                Dim obj As PortableDeviceObject = mWPD.WrapObject(properties, objectIdValue)
                ' WrapObject returns Nothing when its property reads fail, and such objects are
                ' skipped.
                If obj Is Nothing Then Continue Do

                Select Case obj.kind
                    Case PortableDeviceObject.ObjectKind.FOLDER
                    Case PortableDeviceObject.ObjectKind.FILE
                        ' For files, Name is the original file name when the device reports one
                        ' (see WrapObject). Every file in the folder whose upper-cased name is in
                        ' the list is deleted, including several files that share one name.
                        If m_strTempPicNumStorage.Contains(obj.Name.ToUpper) Then

                            ' A new one-element collection is built for each match, so each Delete
                            ' call removes exactly one object.
                            Dim objectsToDelete As PortableDeviceApiLib.IPortableDevicePropVariantCollection = New PortableDeviceTypesLib.PortableDevicePropVariantCollectionClass

                            ' Delete takes object IDs as PROPVARIANT values, which
                            ' StringToPropVariant builds from the ID string.
                            objectsToDelete.Add(StringToPropVariant(objectIdValue))

                            content.Delete(0, objectsToDelete, Nothing)

                        End If

                End Select

            Loop

        Catch
        Finally
            ' Finally also runs on the early Exit Sub and after a swallowed exception, so an
            ' opened device is always closed.
            If openedDevice IsNot Nothing Then openedDevice.DeviceClass.Close()
        End Try

        ' Reached after normal completion or a swallowed exception, but not after the early Exit
        ' Sub for an unmatched device.
        frmMain.btnRefresh.PerformClick()

    End Sub
    ''' <summary>
    ''' Builds a string PROPVARIANT by round-tripping the value through an IPortableDeviceValues:
    ''' SetStringValue stores it and GetValue reads it back as a PROPVARIANT. The key (pid 2, the
    ''' value of WPD_OBJECT_ID) only serves as the slot for this round trip. Because key is declared
    ''' As Object, the With assignments and calls are late-bound.
    ''' </summary>
    Private Function StringToPropVariant(ByVal value As String) As PortableDeviceApiLib.tag_inner_PROPVARIANT
        Dim pv As tag_inner_PROPVARIANT
        Dim values As PortableDeviceApiLib.IPortableDeviceValues = New PortableDeviceTypesLib.PortableDeviceValuesClass()
        Dim key As Object = New PortableDeviceApiLib._tagpropertykey
        With key
            .fmtid = New Guid(&HEF6B490D, &H5CD8, &H437A, &HAF, &HFC, &HDA, &H8B, &H60, &HEE, &H4A, &H3C)
            .pid = 2
        End With

        values.SetStringValue(key, value)
        values.GetValue(key, pv)
        Return pv
    End Function

    'HEICファイルの写真パスを取得する
    Public Function GetSampleHEICPicPath() As String
        Dim m_strSampleHEICPicPath = GetSettingFileFolderPath()
        ' Adds a separator only when one is missing. Example: folder F becomes F + separator +
        ' "picture" + separator + "sample1.heic". An empty folder path makes Substring throw.
        If m_strSampleHEICPicPath.Substring(m_strSampleHEICPicPath.Length - 1, 1) <> strPathSeparatorChar Then
            m_strSampleHEICPicPath = m_strSampleHEICPicPath & strPathSeparatorChar
        End If
        m_strSampleHEICPicPath = m_strSampleHEICPicPath & "picture" & strPathSeparatorChar & "sample1.heic"

        Return m_strSampleHEICPicPath
    End Function

    'cPublicVar.m_FlagHEVCInstalled を設定
    Public Sub SetFlagHEVCInstalled()
        ' Decides whether HEIC images can be thumbnailed by asking for a 120-pixel thumbnail of
        ' the sample file. A non-zero handle sets the flag True; a zero handle or a missing sample
        ' file sets it False.
        Dim m_strSampleHEICPicPath As String = GetSampleHEICPicPath()
        If My.Computer.FileSystem.FileExists(m_strSampleHEICPicPath) Then
            Dim lpThumbnail = cPublicVar.m_clsThumbNail.GetThumbnailImage(m_strSampleHEICPicPath, 120)
            If lpThumbnail <> 0 Then
                'サムネイル取得理はOK->HEVC インストール済み
                '  →サムネイルの描画成功だが、HEVCインストール済みか未インストールかの判別は不可能
                cPublicVar.m_FlagHEVCInstalled = True
                ' Only success is needed here, so the GDI bitmap returned by the probe is freed at
                ' once.
                DeleteObject(lpThumbnail)
                lpThumbnail = Nothing
            Else
                'サムネイル取得失敗->HEVC 未インストール
                cPublicVar.m_FlagHEVCInstalled = False
            End If
        Else
            'サンプル用sample1.heicファイルが存在しない
            'HEVC未インストールとする(ファイルを使用する機能自体実行不可となる)
            cPublicVar.m_FlagHEVCInstalled = False
        End If
    End Sub

    '拡張子.heic/.heifか?
    '市販のHEVCコーデックで表示可能
    Public Function IsHeic(ByVal strFilePath As String) As Boolean

        ' Upper-cased comparison, so ".heic", ".HEIF" and mixed case all count.
        Select Case System.IO.Path.GetExtension(strFilePath).ToUpper
            Case ".HEIC", ".HEIF"
                Return True
            Case Else
                Return False
        End Select

    End Function
    Private Function FindExecutableFile(ByVal fileName As String) As String

        Dim strResult As String
        ' The 255-character buffer receives the associated executable's path.
        Dim sbResult As New StringBuilder(255)

        ' Shell FindExecutable signals failure with return values of 32 or less, and this method
        ' then returns an empty string rather than the buffer.
        If FindExecutable(fileName, Nothing, sbResult) <= 32 Then
            strResult = String.Empty
        Else
            strResult = sbResult.ToString
        End If

        Return strResult

    End Function

#Region "HEICの画像変換関連"


    'webP変換用
    '20231229 追加
    Public Function SaveAsWebP(ByVal strSaveFilePath As String, ByVal Bmp As System.Drawing.Bitmap) As Boolean

        Try

            ' Converts a System.Drawing bitmap to WebP by saving it as BMP into memory, loading
            ' that stream into ImageMagick and writing WebP to strSaveFilePath. It returns False
            ' on any exception.
            Dim mgkFactory As New MagickFactory()

            Dim memoryStream As New MemoryStream
            Bmp.Save(memoryStream, System.Drawing.Imaging.ImageFormat.Bmp)
            ' Rewinds the stream after Bmp.Save so ImageMagick reads the image from its first
            ' byte.
            memoryStream.Position = 0
            Dim image As MagickImage = New MagickImage(mgkFactory.Image.Create(memoryStream))

            memoryStream.Close()
            memoryStream.Dispose()


            Try
                ' File.Create overwrites an existing file at the target path.
                Using webpFileStream As FileStream = File.Create(strSaveFilePath)
                    image.Write(webpFileStream, MagickFormat.WebP)
                End Using
            Finally
                ' The inner Finally disposes the Magick image even when the file write fails; the
                ' outer Catch then returns False.
                image.Dispose()
            End Try

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function


    '引数: strHEICFilePath は、Dropbox以外のファイルパス
    'ビットマップハンドルへ変換
    Public Function GetHEICWebPhBitmap(ByVal strHEICFilePath As String, ByVal FlagThumbnail As Boolean, ByVal PicW As Integer, ByVal PicH As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef bitCount As Integer) As Integer

        ' Returns a GDI bitmap handle, or 0 when any step fails. On success bW, bH and bitCount
        ' are filled from the bitmap; on failure they are left as the caller passed them.
        Dim picHandle As Integer = 0
        Dim bm As BitmapEx

        Try

            Dim img As IMagickImage = New MagickImage(strHEICFilePath)

            If FlagThumbnail = True Then
                Dim org_sizeW As Integer = img.Width
                Dim org_sizeH As Integer = img.Height
                Dim sizeW As UInteger = PicW
                ' The thumbnail width is PicW and the height keeps the original aspect ratio.
                ' Example: 4032x3024 with PicW 160 gives 160*3024/4032 = 120.
                Dim sizeH As UInteger = CType(PicW * org_sizeH / org_sizeW, UInteger)  'アスペクト比(縦横比)を求める
                img.Thumbnail(sizeW, sizeH)
            End If

            Dim memoryStream As New MemoryStream
            ' Writing BMP into memory lets System.Drawing.Bitmap read what ImageMagick decoded.
            img.Write(memoryStream, MagickFormat.Bmp)

            Dim bmp As New System.Drawing.Bitmap(memoryStream)
            memoryStream.Close()

            ' The handle is not deleted in this method, so it stays valid for the caller, who must
            ' free it (compare the DeleteObject call in SetFlagHEVCInstalled).
            picHandle = GdiHandles.HBitmapFromBitmap(bmp)

            ' Queries the GDI bitmap header to report the handle's actual width, height and bits
            ' per pixel.
            GetBitmapObject(picHandle, Marshal.SizeOf(GetType(BitmapEx)), bm)

            bW = bm.bmWidth
            bH = bm.bmHeight
            bitCount = bm.bmBitsPixel

            bmp.Dispose()

            img.Dispose()

        Catch
        End Try

        Return picHandle

    End Function

    ''' <summary>
    ''' Reports the image's base dimensions as loaded, without resizing. There is no Try block, so a
    ''' file ImageMagick cannot read raises an exception in the caller.
    ''' </summary>
    Public Sub GetHEICWebPPicSize(ByVal strHEICFilePath As String, ByRef nWidth As Integer, ByRef nHeight As Integer)

        Dim img As IMagickImage

        img = New MagickImage(strHEICFilePath)
        If img Is Nothing = False Then
            nWidth = img.BaseWidth
            nHeight = img.BaseHeight
            img.Dispose()
        End If


    End Sub


#End Region


#Region "WPD用関数群"

    'WPDが導入されていたら信頼できるフォルダIDを返す　コマンド使用
    Public Function GetWPDFolderID(ByVal FolderName As String, ByVal ParentFolderID As String, ByVal sPath As String) As String

        ' Resolves a folder object ID under ParentFolderID on the device named in sPath. The first
        ' folder child whose name equals FolderName, ignoring case, wins. Otherwise, if exactly
        ' one folder child exists, its ID is returned whatever its name. In every other case, and
        ' on any exception, the result is an empty string.
        Dim openedDevice As WPDDevice = Nothing
        Try

            If sPath = String.Empty Then
                Return String.Empty
            End If


            ' A path qualifies only when it starts with "::{" and contains a backslash; any other
            ' path skips device access and returns an empty string.
            If sPath.StartsWith("::{") And sPath.IndexOf("\") <> -1 Then
                Dim device As WPDDevice = New WPDDevice()

                'キャッシュせず、都度最新のデバイスリストに変更する
                Dim portableDeviceManager As PortableDeviceApiLib.PortableDeviceManager = New PortableDeviceApiLib.PortableDeviceManagerClass()
                portableDeviceManager.RefreshDeviceList()

                Dim deviceCount As UInteger = 0
                portableDeviceManager.GetDevices(Nothing, deviceCount)
                ' Same two-call GetDevices pattern as in DeleteSelectedWPDFile.
                Dim deviceIdArray = New String(deviceCount - 1) {}
                Dim myPortableDevices() As WPDDevice = New WPDDevice(deviceCount - 1) {}
                Dim myIndex As Integer = -1
                portableDeviceManager.GetDevices(deviceIdArray, deviceCount)

                For i = 0 To deviceCount - 1
                    myPortableDevices(i) = New WPDDevice()
                    myPortableDevices(i).DeviceID = deviceIdArray(i)
                    '
                    '同じWPDの場合だけ
                    If sPath.Contains(deviceIdArray(i)) Then
                        myIndex = i
                        Exit For
                    End If
                Next

                If myIndex = -1 Then
                    '該当WPD機器がない
                    Return String.Empty
                End If

                Dim m_params As PortableDeviceApiLib.IPortableDeviceValues = New PortableDeviceTypesLib.PortableDeviceValuesClass

                myPortableDevices(myIndex).DeviceClass = New PortableDeviceApiLib.PortableDeviceClass()
                myPortableDevices(myIndex).DeviceClass.Open(myPortableDevices(myIndex).DeviceID, m_params)
                openedDevice = myPortableDevices(myIndex)

                Dim content As PortableDeviceApiLib.IPortableDeviceContent = Nothing
                myPortableDevices(myIndex).DeviceClass.Content(content)
                Dim properties As PortableDeviceApiLib.IPortableDeviceProperties = Nothing
                content.Properties(properties)
                Dim values As PortableDeviceApiLib.IPortableDeviceValues = Nothing
                properties.GetValues("DEVICE", Nothing, values)

                Dim m_DeviceName As String = String.Empty
                Dim key As New PortableDeviceApiLib._tagpropertykey()

                key.fmtid = New Guid(&HEF6B490D, &H5CD8, &H437A, &HAF, &HFC, &HDA, &H8B, &H60, &HEE, &H4A, &H3C)
                key.pid = &H4
                Try
                    values.GetStringValue(key, m_DeviceName)
                    myPortableDevices(myIndex).DeviceName = m_DeviceName
                Catch ex As COMException
                    myPortableDevices(myIndex).DeviceName = "なし"
                End Try

                Dim _device As WPDDevice = myPortableDevices(myIndex)

                'フォルダ検索を開始する　(ParentFolderID,)
                'フォルダ内の構成要因はすべてオブジェクト扱いでファイルはファイルでフォルダでない

                'オブジェクトファインダーからWPDトークンを列挙すべくEnumObjects
                Dim objectIds As IEnumPortableDeviceObjectIDs = Nothing
                ' Only direct children of ParentFolderID are listed, so matching is one level
                ' deep.
                content.EnumObjects(0, ParentFolderID, Nothing, objectIds)

                'WPDトークンからオブジェクト情報を一件ずつ取得すべくGetValues and GetString
                Dim objectIdValue As String = String.Empty
                Dim fetchedObjects As UInteger = 0

                Dim t_portableObject As PortableDeviceObject = Nothing

                Dim m_Num As Integer = 0
                Dim m_FolderID As String = String.Empty

                Do
                    objectIds.Next(1, objectIdValue, fetchedObjects)
                    If fetchedObjects <= 0 Then
                        '取得なし
                        Exit Do
                    End If

                    t_portableObject = mWPD.WrapObject(properties, objectIdValue)
                    If t_portableObject Is Nothing Then Continue Do

                    Select Case t_portableObject.kind
                        Case PortableDeviceObject.ObjectKind.FOLDER
                            ' The count includes objects WrapObject marks as FOLDER without an Id,
                            ' when their content type was unreadable.
                            m_Num = m_Num + 1
                            m_FolderID = t_portableObject.Id
                            ' A folder with an unreadable content type still has its name
                            ' compared, and on a match its Id of Nothing is returned.
                            If t_portableObject.Name.ToLower = FolderName.ToLower Then
                                'フォルダ名が一致した場合 その時のオブジェクトIDをフォルダ用のIDとして返却する
                                Return t_portableObject.Id
                            End If
                        Case PortableDeviceObject.ObjectKind.FILE
                    End Select

                Loop

                ' Single-folder fallback: with exactly one folder child, its ID is returned even
                ' when the name differs. In VB a Nothing string equals String.Empty, so a lone
                ' folder without an Id still yields an empty string.
                If m_Num = 1 Then
                    If m_FolderID <> String.Empty Then
                        Return m_FolderID
                    Else
                        Return String.Empty
                    End If
                Else
                    Return String.Empty
                End If

            End If

            Return String.Empty

        Catch
            Return String.Empty
        Finally
            ' Runs on every Return inside the Try block, so the opened device is closed on all
            ' paths.
            If openedDevice IsNot Nothing Then openedDevice.DeviceClass.Close()
        End Try

    End Function

    ''' <summary>
    ''' Removes the application's TempWPD folder under the roaming AppData folder with all its
    ''' contents; deletion errors, such as a file still in use, are ignored.
    ''' </summary>
    Public Sub DeleteTempWPDFolder()

        Dim m_strAppDataFolderPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If m_strAppDataFolderPath.Substring(m_strAppDataFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            m_strAppDataFolderPath = m_strAppDataFolderPath & strPathSeparatorChar
        End If
        Dim m_strTempWPDFolderPath As String = m_strAppDataFolderPath & "Sky-eye" & strPathSeparatorChar & "TempWPD"

        If My.Computer.FileSystem.DirectoryExists(m_strTempWPDFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(m_strTempWPDFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the TempWPD path with a trailing separator and creates the folder if needed. An
    ''' empty string means creation failed, so callers must test for it before building file paths.
    ''' </summary>
    Public Function GetTempWPDFolderPath() As String

        ' C:\Users\<ユーザ名>\AppData\Roaming     --> C:\Users\<ユーザ名>\AppData\Roaming\Sky-eye\TempWPD
        Dim m_strAppDataFolderPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If m_strAppDataFolderPath.Substring(m_strAppDataFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            m_strAppDataFolderPath = m_strAppDataFolderPath & strPathSeparatorChar
        End If
        Dim m_strTempWPDFolderPath As String = m_strAppDataFolderPath & "Sky-eye" & strPathSeparatorChar & "TempWPD"

        If My.Computer.FileSystem.DirectoryExists(m_strTempWPDFolderPath) = False Then
            'ディレクトリ作成
            Try
                My.Computer.FileSystem.CreateDirectory(m_strTempWPDFolderPath)
            Catch
                '作成失敗
                Return String.Empty
            End Try
        End If

        If m_strTempWPDFolderPath.Substring(m_strTempWPDFolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            m_strTempWPDFolderPath = m_strTempWPDFolderPath & strPathSeparatorChar
        End If

        Return m_strTempWPDFolderPath

    End Function
    'WPD機器の台数を返す　セッティングファイルへ保存し、起動毎に参照するためのデータ　確認は他の場所である
    Public Function RefreshWPDNum() As Integer

        Dim m_Num As UInteger = 0

        Try

            'キャッシュせず、都度最新のデバイスリストに変更する
            Dim portableDeviceManager As PortableDeviceApiLib.PortableDeviceManager = New PortableDeviceApiLib.PortableDeviceManagerClass()
            portableDeviceManager.RefreshDeviceList()

            ' Only the count form of GetDevices is used; any failure leaves the count at 0.
            portableDeviceManager.GetDevices(Nothing, m_Num)

        Catch
        End Try

        Return m_Num

    End Function

    ''' <summary>
    ''' Returns True only when the path has the "::{...}\name" shape and the ID of some currently
    ''' connected device appears inside it. No devices, no match and any exception all give False.
    ''' </summary>
    Public Function IsWPD(ByVal sPath As String) As Boolean

        'WPDを操作できるかどうかは
        '1)デバイスが接続されているかどうか
        '2)デバイスのドライバーがWPDを利用することができるかどうか
        'とりあえずパスは指定された位置に存在するか　::{で始まるか
        '*'WPD接続機器はドライブ文字がつかず::{で始まる
        '*::{～}\WPD名である

        If sPath = String.Empty Then
            Return False
        End If

        If sPath.StartsWith("::{") And sPath.IndexOf("\") <> -1 Then

            Dim myPortableDevices() As WPDDevice

            '1)WPD接続があること
            'キャッシュせず、都度最新のデバイスリストに変更する
            Try
                Dim portableDeviceManager As PortableDeviceApiLib.PortableDeviceManager = New PortableDeviceApiLib.PortableDeviceManagerClass()
                portableDeviceManager.RefreshDeviceList()

                Dim deviceCount As UInteger = 0
                portableDeviceManager.GetDevices(Nothing, deviceCount)

                If deviceCount = 0 Then
                    Return False
                End If

                Dim deviceIdArray = New String(deviceCount - 1) {}

                ReDim myPortableDevices(deviceCount - 1)
                portableDeviceManager.GetDevices(deviceIdArray, deviceCount)

                ' The loop runs 1-based and reads deviceIdArray(i - 1), so it still covers IDs 0
                ' through deviceCount - 1.
                For i = 1 To CInt(deviceCount)
                    If sPath.Contains(deviceIdArray(i - 1)) Then
                        '接続確認完了
                        Return True
                    End If
                Next

            Catch
            End Try

        End If

        Return False

    End Function

    ''' <summary>
    ''' Turns an object ID into a PortableDeviceObject. It reads all supported properties, takes the
    ''' name (pid &amp;H4, or "(non name)"), the original file name and the content type. Folder and
    ''' functional-object content types give FOLDER; anything else gives FILE named by the original
    ''' file name when that is non-empty.
    ''' </summary>
    Public Function WrapObject(ByVal properties As IPortableDeviceProperties, ByVal objectID As String) As PortableDeviceObject

        Try
            'オブジェクトIDをキーとしてプロパティとその値を取得する
            '取得したい値を格納するVALUEオブジェクトとプロパティコレクションオブジェクトを用意する
            Dim requiredProperties As IPortableDeviceKeyCollection = Nothing

            ' The supported-property key collection is passed to GetValues, so every property the
            ' object reports is fetched in one call.
            properties.GetSupportedProperties(objectID, requiredProperties)

            Dim selectValues As PortableDeviceApiLib.IPortableDeviceValues = Nothing
            '先ほど取得した値に対して取得したいプロパティを設定する
            properties.GetValues(objectID, requiredProperties, selectValues)

            '1)オブジェクトファイル名の取得面
            Dim name As String = String.Empty
            Dim key As New PortableDeviceApiLib._tagpropertykey()

            'キーに対応した値を取得する
            key.fmtid = New Guid(&HEF6B490D, &H5CD8, &H437A, &HAF, &HFC, &HDA, &H8B, &H60, &HEE, &H4A, &H3C)
            key.pid = &H4

            Try

                selectValues.GetStringValue(key, name)
            Catch ex As COMException

                name = "(non name)"

            End Try

            ''2)オリジナルファイル名
            'オリジナルファイル名をキーから取得する　キーに対応した値を取得する
            Dim nameOriginal As String = String.Empty
            key = New PortableDeviceApiLib._tagpropertykey()
            key.fmtid = New Guid(&HEF6B490D, &H5CD8, &H437A, &HAF, &HFC, &HDA, &H8B, &H60, &HEE, &H4A, &H3C)
            key.pid = mWPD.WPD_OBJECT_ORIGINAL_FILE_NAME

            If nameOriginal = String.Empty Then
                Try
                    selectValues.GetStringValue(key, nameOriginal)
                Catch ex As Exception
                    nameOriginal = ""
                End Try
            End If

            ''3)コンテントタイプの取得を通して判定する
            '引数は、key(値の単位(キー)), variable　:GUID(値)　である
            key = New PortableDeviceApiLib._tagpropertykey()
            key.fmtid = New Guid(&HEF6B490D, &H5CD8, &H437A, &HAF, &HFC, &HDA, &H8B, &H60, &HEE, &H4A, &H3C)
            key.pid = mWPD.WPD_OBJECT_CONTENT_TYPE

            Dim contentType As Guid
            Try
                ' When the content type cannot be read, the object is returned as a FOLDER with Id
                ' Nothing. Callers therefore never delete it, and GetWPDFolderID counts it as a
                ' folder.
                selectValues.GetGuidValue(key, contentType)
            Catch ex As COMException
                '取得できない場合はフォルダ扱い(IDなし)とする

                Return New PortableDeviceObject With {
                    .Id = Nothing,
                    .Name = name,
                    .kind = PortableDeviceObject.ObjectKind.FOLDER
                }

            End Try

            'フォルダだった場合
            Dim WPD_CONTENT_TYPE_FOLDER As New Guid(&H27E2E392, &HA111, &H48E0, &HAB, &HC, &HE1, &H77, &H5, &HA0, &H5F, &H85)
            Dim WPD_CONTENT_TYPE_FUNCTIONAL_OBJECT As New Guid(&H99ED0160, &H17FF, &H4C44, &H9D, &H98, &H1D, &H7A, &H6F, &H94, &H19, &H21)

            ' Functional objects, such as storages, are also treated as folders, so the
            ' enumerations above can step into them.
            If (contentType = WPD_CONTENT_TYPE_FOLDER) OrElse (contentType = WPD_CONTENT_TYPE_FUNCTIONAL_OBJECT) Then
                Return New PortableDeviceObject With {
                    .Id = objectID,
                    .Name = name,
                    .kind = PortableDeviceObject.ObjectKind.FOLDER
                }

            Else

                'ファイル名はオリジナル名を転用　WPD_OBJECT_ORIGINAL_FILE_NAME
                If nameOriginal.CompareTo("") <> 0 Then
                    name = nameOriginal
                End If

                Return New PortableDeviceObject With {
                    .Id = objectID,
                    .Name = name,
                    .kind = PortableDeviceObject.ObjectKind.FILE
                }

            End If

        Catch
            ' Any failure outside the inner Try blocks returns Nothing, which both enumeration
            ' loops skip.
            Return Nothing
        End Try

    End Function

#End Region

#End Region

#Region "携帯電話からのファイル変換（Unity MTP　対応）"


#End Region

End Module
