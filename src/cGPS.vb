''' <summary>
''' Collects GPS positions for the photos selected in the main list and formats coordinates for
''' display. GetGPSIDOKEIDOInfo walks the selection by way of PicNumStorage and strMyFile. It reads
''' JPEG positions from the text that GetGPSIDOKEIDO returns and HEIC or WebP positions through
''' GetHEICWebPGPSIDOKEIDO, then stores signed decimal degrees in the shared GPSIdo, GPSKeido and
''' GPSDirection arrays, with -1 meaning no value. JPEG paths that fail CheckShiftJIS are first
''' copied to a temporary file by MakeShiftJisNameFile, and that copy is deleted after reading. The
''' screen and DPI helpers work out display sizes and scale ratios from display-mode queries and the
''' main form's Graphics.
''' </summary>
Module cGPS

    ''' <summary>
    ''' Outcome of GetGPSIDOKEIDOInfo: MM_OK when at least one photo has both latitude and
    ''' longitude, MM_NoIDOKEIDO when none has, and MM_Cancel when the progress form's break flag
    ''' stops the scan.
    ''' </summary>
    Public Enum EnumGPSIDOKEIDOInfoResult As Integer
        MM_OK
        MM_NoIDOKEIDO
        MM_ALLHEIC
        MM_Cancel
    End Enum

    Public Enum IFD_TYPE As Integer
        IFD_UNKNOWN
        IFD_0TH
        IFD_1ST
        IFD_EXIF
        IFD_GPS
        IFD_IO
        IFD_EXIFANDGPS
        IFD_None
    End Enum

    '----------------------------------------------------------------------------
    'EXIFGPSデータ保存のための構造体(Rational型の示す分数を保存する値をRationalとする)
    '----------------------------------------------------------------------------
    Public Structure GPSDATA
        ''' <summary>
        ''' Each coordinate part is kept as the numerator and denominator of an EXIF rational, so
        ''' its value is num divided by denom; for example LatSecnum 1234 over LatSecdenom 100
        ''' stands for 12.34 seconds.
        ''' </summary>
        Dim version1 As Integer
        Dim version2 As Integer
        Dim version3 As Integer
        Dim version4 As Integer
        Dim piLatRef As Integer
        Dim piLonRef As Integer
        Dim piImageDirectionRef As Integer
        Dim piAltitudeRef As Integer
        Dim LatDegnum As Integer
        Dim LatDegdenom As Integer
        Dim LatMinnum As Integer
        Dim LatMindenom As Integer
        Dim LatSecnum As Integer
        Dim LatSecdenom As Integer
        Dim LonDegnum As Integer
        Dim LonDegdenom As Integer
        Dim LonMinnum As Integer
        Dim LonMindenom As Integer
        Dim LonSecnum As Integer
        Dim LonSecdenom As Integer
        Dim ImageDirectionnum As Integer
        Dim ImageDirectiondenom As Integer
        Dim Altitudenum As Integer
        Dim Altitudedenom As Integer
    End Structure

    ''' <summary>
    ''' Returns the pixel size of the display's current mode through the ByRef arguments. When the
    ''' display query returns 0, it falls back to the primary monitor size that Windows Forms
    ''' reports.
    ''' </summary>
    Public Sub GetResolution(ByRef ScreenWidth As Integer, ByRef ScreenHeight As Integer)
        Dim DevM As cPublicVar.DEVMODE = New cPublicVar.DEVMODE()
        Dim CurrentDisplay As Integer = -1
        ' dmSize is filled with the marshalled size of the structure before the query, which
        ' DEVMODE-based display calls read to know the structure layout.
        DevM.dmSize = CShort(System.Runtime.InteropServices.Marshal.SizeOf(DevM))
        If cPublicVar.EnumDisplaySettings(Nothing, CurrentDisplay, DevM) = 0 Then
            ScreenWidth = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width
            ScreenHeight = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height
        Else
            ScreenWidth = DevM.dmPelsWidth
            ScreenHeight = DevM.dmPelsHeight
        End If
    End Sub

    ''' <summary>
    ''' Finds the largest width and the largest height among the display modes, asking for mode 0,
    ''' 1, 2 and so on until the query returns 0.
    ''' </summary>
    Public Sub GetMaxScreenSize(ByRef MaxScreenWidth As Integer, ByRef MaxScreenHeight As Integer)
        Dim DevM As cPublicVar.DEVMODE = New cPublicVar.DEVMODE()
        Dim intCurrentDisplay As Integer = 0
        Dim intRtn As Integer
        Dim tmpWidth As Integer() = Nothing
        Dim tmpHeight As Integer() = Nothing
        Dim intCount As Integer = 0

        DevM.dmSize = CShort(System.Runtime.InteropServices.Marshal.SizeOf(DevM))
        Do
            intRtn = cPublicVar.EnumDisplaySettings(Nothing, intCurrentDisplay, DevM)
            ReDim Preserve tmpWidth(intCount)
            ReDim Preserve tmpHeight(intCount)
            tmpWidth(intCount) = DevM.dmPelsWidth
            tmpHeight(intCount) = DevM.dmPelsHeight
            intCount += 1
            intCurrentDisplay += 1
        Loop While intRtn <> 0

        ' On this early exit the ByRef outputs keep whatever values the caller passed in.
        If GetUbound(tmpWidth) = -1 Then
            Exit Sub
        End If

        ' Width and height arrays are sorted separately, so each result is the largest value seen
        ' and the two may come from different modes, for example 1920 from one mode and 1200 from
        ' another.
        System.Array.Sort(tmpWidth)
        System.Array.Sort(tmpHeight)
        MaxScreenWidth = tmpWidth(GetUbound(tmpWidth))
        MaxScreenHeight = tmpHeight(GetUbound(tmpHeight))
    End Sub

    ''' <summary>
    ''' Gives the ratio of the main form's horizontal Graphics DPI to the values from GetDPI. With
    ''' DpiX 96 and GetDPI reporting 144, each ratio is 96 / 144, about 0.667. The vertical ratio
    ''' also uses the horizontal DpiX.
    ''' </summary>
    Public Sub GetDPIRatio(ByRef ratioX As Single, ByRef ratioY As Single)
        Dim intPixelsPerInchX As Integer 'ピクセル数／インチ数　横
        Dim l_HorzRes As Single 'スクリーンの水平方向の解像度(ピクセル数／画面)
        Dim l_VertRes As Single 'スクリーンの鉛直方向の解像度(ピクセル数／画面)

		GetDPI(l_HorzRes, l_VertRes)
		With My.Forms.frmMain
			' The Graphics object is disposed right after DpiX is read, so it is not held open.
			Dim g As System.Drawing.Graphics = .CreateGraphics
			intPixelsPerInchX = g.DpiX
			g.Dispose()
		End With
		ratioX = intPixelsPerInchX / l_HorzRes
		ratioY = intPixelsPerInchX / l_VertRes
	End Sub

    '----------------------------------------------------------------------------
    '機能: Windowsシステム発行のDPIの取得
    '引数:    DPIX　横解像度（ppi）と　DPIY　縦解像度（ppi）
    '戻り値: なし
    '----------------------------------------------------------------------------
    Public Sub GetDPI(ByRef DPIX As Integer, ByRef DPIY As Integer)
        Dim intPixelsPerInchX As Integer 'ピクセル数／インチ数　横
        Dim intPixelsPerInchY As Integer 'ピクセル数／インチ数　縦
        Dim l_HorzRes As Integer 'スクリーンの水平方向の解像度(ピクセル数／画面)
        Dim l_VertRes As Integer 'スクリーンの鉛直方向の解像度(ピクセル数／画面)

        With My.Forms.frmMain
            Dim g As System.Drawing.Graphics = .CreateGraphics
            intPixelsPerInchX = g.DpiX
            g.Dispose()

            GetResolution(l_HorzRes, l_VertRes)
            ' The vertical DPI reuses the horizontal DpiX value, so DPIX and DPIY differ only by
            ' the mode-to-monitor size ratio of each axis.
            intPixelsPerInchY = intPixelsPerInchX
            Dim monitorWidth As Integer = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width
            Dim monitorHeight As Integer = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height
            ' Scales DpiX by how much larger the current display mode is than the reported primary
            ' monitor size. For example, DpiX 96 with a 1920 pixel mode and a reported width of
            ' 1280 gives Int(96 * 1920 / 1280) = 144.
            DPIX = Int(CSng(intPixelsPerInchX) * CSng(l_HorzRes) / monitorWidth)
            DPIY = Int(CSng(intPixelsPerInchY) * CSng(l_VertRes) / monitorHeight)
        End With
    End Sub

    ''' <summary>
    ''' Formats a latitude in decimal degrees for display. It chooses degree-minute-second or
    ''' decimal output from m_DegUnit and appends N or S followed by a space. Negative input is
    ''' shown as its absolute value with S.
    ''' </summary>
    Public Function GetIDOFormat(ByVal tmpIDO As Double) As String
        Dim strIDO As String
        Dim intDegree As Integer
        Dim intMinute As Integer
        Dim dblSecond As Double
        Dim strIndex As String

        '符号文字の設定
        If tmpIDO >= 0 Then
            strIndex = "N" & Space(1)
        Else
            tmpIDO = Math.Abs(tmpIDO)
            strIndex = "S" & Space(1)
        End If

        If m_DegUnit = cPublicVar.EnumDegUnit.MM_DegreeMinuteSecond Then
            ' Fix truncates toward zero, and the value is already non-negative here, so degrees,
            ' minutes and seconds are split from the total seconds rounded to two places.
            dblSecond = Math.Round(tmpIDO * 3600, 2)
            intDegree = Fix(dblSecond / 3600)
            dblSecond = dblSecond - intDegree * 3600
            intMinute = Fix(dblSecond / 60)
            dblSecond = dblSecond - intMinute * 60
            ' For -35.5034 the sign becomes S and total seconds are 127812.24. That splits into 35
            ' degrees, a remainder of 1812.24 seconds, 30 minutes and 12.24 seconds, shown as
            ' 35°30'12.24''S with a trailing space.
            strIDO = intDegree.ToString("###0") & "°" & intMinute.ToString("00") & "'" & dblSecond.ToString("00.00") & "''" & strIndex
        Else
            ' Decimal mode keeps six places, so 35.12345678 becomes 35.123457°N plus a trailing
            ' space.
            strIDO = Math.Round(tmpIDO, 6) & "°" & strIndex
        End If

        Return strIDO
    End Function

    ''' <summary>
    ''' Same conversion as GetIDOFormat for longitude, using E for zero or positive input and W for
    ''' negative input.
    ''' </summary>
    Public Function GetKEIDOFormat(ByVal tmpKEIDO As Double) As String
        Dim strKEIDO As String
        Dim intDegree As Integer
        Dim intMinute As Integer
        Dim dblSecond As Double
        Dim strIndex As String

        '符号文字の設定
        If tmpKEIDO >= 0 Then
            strIndex = "E" & Space(1)
        Else
            tmpKEIDO = Math.Abs(tmpKEIDO)
            strIndex = "W" & Space(1)
        End If

        If m_DegUnit = cPublicVar.EnumDegUnit.MM_DegreeMinuteSecond Then
            ' Rounding the total seconds to two places before splitting means 59.999 total seconds
            ' becomes 60.00 and is shown as 1 minute 0 seconds rather than 60 seconds.
            dblSecond = Math.Round(tmpKEIDO * 3600, 2)
            intDegree = Fix(dblSecond / 3600)
            dblSecond = dblSecond - intDegree * 3600
            intMinute = Fix(dblSecond / 60)
            dblSecond = dblSecond - intMinute * 60
            ' For 139.7671 the total is 503161.56 seconds, which splits into 139 degrees, 46
            ' minutes and 1.56 seconds. It is shown as 139°46'01.56''E with a trailing space, the
            ' seconds padded to two integer digits by the 00.00 format.
            strKEIDO = intDegree.ToString("###0") & "°" & intMinute.ToString("00") & "'" & dblSecond.ToString("00.00") & "''" & strIndex
        Else
            strKEIDO = Math.Round(tmpKEIDO, 6) & "°" & strIndex
        End If

        Return strKEIDO
    End Function

    '----------------------------------------------------------------------------
    '機能:ファイルの直接削除機能
    '引数:strFilePath as string:削除するファイルのフルパス
    '----------------------------------------------------------------------------
    Public Function DeleteFileSafely(ByVal strFilePath As String) As Boolean
        '削除するファイルが存在する場合
        If My.Computer.FileSystem.FileExists(strFilePath) Then
            ' Any exception from DeleteFile, such as a locked or read-only file, becomes a False
            ' result instead of reaching the caller.
            Try
                My.Computer.FileSystem.DeleteFile(strFilePath)
                DeleteFileSafely = True
            Catch
                DeleteFileSafely = False
            End Try
        Else
            ' A path that does not exist is reported as True, the same as a successful delete, so
            ' callers cannot tell the two apart.
            DeleteFileSafely = True
        End If
    End Function

    '   関数名:MakeShiftJisNameFile
    '   機能　:テンポラリファイルを作成する
    Public Function MakeShiftJisNameFile(ByRef strFilePath As String, ByRef FlagFileNameChanged As Boolean) As Boolean
        Dim MyTemp As String
        Dim strFileDirTemp As String
        Dim i As Integer

        Try
            ' Copies the file into its own folder under a fixed temporary name. On success it
            ' rewrites the caller's strFilePath to the copy and sets FlagFileNameChanged. The
            ' caller then owns the copy and must delete it, as HasIDOKEIDOInfo and
            ' GetGPSIDOKEIDOInfo do after reading.
            strFileDirTemp = System.IO.Path.GetDirectoryName(strFilePath)

            If My.Computer.FileSystem.DirectoryExists(strFileDirTemp) Then
                ' A separator is added only when the folder path does not already end with one, so
                ' a root folder such as a drive root is not given a doubled separator.
                If strFileDirTemp.Substring(strFileDirTemp.Length - 1, 1) <> strPathSeparatorChar Then
                    strFileDirTemp = strFileDirTemp & strPathSeparatorChar
                End If
                MyTemp = strFileDirTemp & "tempSkyeyefilename.jpg"
                ' Tries the plain temporary name first and then numbered names 1 to 10. If all
                ' eleven exist, the last candidate is still used; CopyFile, which does not
                ' overwrite, then throws and the Catch returns False.
                For i = 1 To 10
                    If Not My.Computer.FileSystem.FileExists(MyTemp) Then
                        Exit For
                    Else
                        MyTemp = strFileDirTemp & "tempSkyeyefilename" & CStr(i) & ".jpg"
                    End If
                Next
                My.Computer.FileSystem.CopyFile(strFilePath, MyTemp)
                strFilePath = MyTemp
                FlagFileNameChanged = True
                MakeShiftJisNameFile = True
            Else
                ' When DirectoryExists reports the folder missing, strFilePath and
                ' FlagFileNameChanged are left untouched and the result is False.
                MakeShiftJisNameFile = False
            End If
        Catch
            MakeShiftJisNameFile = False
        End Try
    End Function

	'---------------------------------------------------------------------------------
	'機能：	Shift_JIS でない場合はテンポラリファイルを作成してからGPSデータを取得
	'		従来の取得関数利用
	'---------------------------------------------------------------------------------
	Public Function HasIDOKEIDOInfo(ByVal strFilePath As String) As Boolean
		Dim tmpExtension As String
		' Only .JPG and .JPEG paths are checked, in any letter case since the extension is
		' upper-cased. Other files return False without touching the disk.
		tmpExtension = System.IO.Path.GetExtension(strFilePath).ToUpper
		If tmpExtension <> ".JPEG" And tmpExtension <> ".JPG" Then
			Return False
		End If
		Dim tmpValue As Integer
		Dim FileNameWasChanged As Boolean = False
		' When CheckShiftJIS returns False the check runs on a temporary copy, and a failed copy
		' ends the check with False.
		If Not CheckShiftJIS(strFilePath) Then
			If MakeShiftJisNameFile(strFilePath, FileNameWasChanged) = False Then
				Return False
			End If
		End If
		tmpValue = IsIDOKEIDOInfoExists(strFilePath)
		' The temporary copy is removed whatever the result, and a failed delete is ignored so it
		' cannot change the answer.
		If FileNameWasChanged Then
			Try
				My.Computer.FileSystem.DeleteFile(strFilePath)
			Catch
			End Try
		End If
		' Only a result of exactly 1 from IsIDOKEIDOInfoExists counts as having position data.
		If tmpValue = 1 Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Returns True only when every selected file, looked up as strMyFile(PicNumStorage(i) + 1)
	''' under mstrPath, has a .HEIC or .HEIF extension. An empty selection also gives True.
	''' </summary>
	Private Function OnlyHEICFile() As Boolean
        Dim tmpSelectedNum As Integer
        Dim i As Integer
        Dim tmpExtension As String
        Dim b As Boolean

        tmpSelectedNum = SelectedTotalNum
        b = True

		' An exception ends the scan early and the answer found so far is returned, so a failure
		' before any non-HEIC file is seen still yields True.
		Try
			For i = 1 To tmpSelectedNum
                tmpExtension = GetKAKUTYOSI(mstrPath & strMyFile(PicNumStorage(i) + 1))
                ' The comparison expects GetKAKUTYOSI to give an upper-case extension with its
                ' leading dot.
                If tmpExtension <> ".HEIC" And tmpExtension <> ".HEIF" Then
                    b = False
                End If
            Next
        Catch
        End Try

        Return b

    End Function

    ''' <summary>
    ''' Builds the TempWPD folder path under the user's roaming application data folder and returns
    ''' it with a trailing separator. It returns String.Empty when DirectoryExists reports the
    ''' folder missing.
    ''' </summary>
    Public Function GetPhotomasterTempWPDFolderPath() As String
        Dim tmpPath As String
        Dim FolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If FolderPath.Substring(FolderPath.Length - 1, 1) <> strPathSeparatorChar Then
            FolderPath = FolderPath & strPathSeparatorChar
        End If
        tmpPath = FolderPath & "Sky-eye" & strPathSeparatorChar & "TempWPD"
        If DirectoryExists(tmpPath, False) = False Then
            Return String.Empty
        Else
            ' The built path ends with the folder name, so a separator is always appended here and
            ' callers can join a file name directly.
            If tmpPath.Substring(tmpPath.Length - 1, 1) <> strPathSeparatorChar Then
                tmpPath = tmpPath & strPathSeparatorChar
            End If

            Return tmpPath
        End If
    End Function

    ''' <summary>
    ''' Swaps a HEIC or HEIF path for a JPEG of the same base name in the TempWPD folder when that
    ''' JPEG exists. In every other case, including when the boot flag checked on the first line is
    ''' False, strFilePath is left as it was.
    ''' </summary>
    Public Sub aCheckIfHEICFile(ByRef strFilePath As String)
        If m_FlagBootFromPhotomaster = False Then Exit Sub 'PhotoMasterから起動されていない

        Dim tmpWPDpath As String
        Dim tmpExtension As String
        tmpWPDpath = GetPhotomasterTempWPDFolderPath()
        If tmpWPDpath <> String.Empty Then
            tmpExtension = GetKAKUTYOSI(strFilePath)
            If tmpExtension = ".HEIC" Or tmpExtension = ".HEIF" Then
                Dim JpgFileName As String
                ' Only the file name is kept from the original path, so a.HEIC in any folder maps
                ' to a.jpg in the TempWPD folder.
                JpgFileName = IO.Path.GetFileNameWithoutExtension(strFilePath) & ".jpg"
                If My.Computer.FileSystem.FileExists(tmpWPDpath & JpgFileName) Then
                    strFilePath = tmpWPDpath & JpgFileName
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads GPS latitude, longitude and image direction from the EXIF profile of a file opened
    ''' with ImageMagick, used here for HEIC and WebP. It returns signed decimal degrees plus
    ''' labelled text. Outputs for absent tags are left as the caller set them, so callers preset
    ''' them to a sentinel and compare afterwards.
    ''' </summary>
    Public Function GetHEICWebPGPSIDOKEIDO(ByVal strFilepath As String, ByRef tmIDO As Double, ByRef tmKEIDO As Double, ByRef strIDO As String,
       ByRef strKEIDO As String, ByRef tmDirection As Single) As Boolean

        Dim image As ImageMagick.IMagickImage = Nothing
        Try
			Dim ExifGPSana As ImageMagick.Rational
			Dim gpsData As ImageMagick.Rational()
			Dim tempData As ImageMagick.IExifValue = Nothing

			' The whole image is loaded here; a file that cannot be opened throws and is reported
			' as False by the Catch.
			image = New ImageMagick.MagickImage(strFilepath)

                Dim strIDONS As String = String.Empty '北緯、南緯
                Dim strKEIDOEW As String = String.Empty '東経、西経

                ' True is returned whenever an EXIF profile exists, even if it has no GPS tags, so
                ' True alone does not mean a position was found.
                If image IsNot Nothing Then
                    Dim profile As ImageMagick.ExifProfile = image.GetExifProfile()
                    If profile IsNot Nothing Then
						tempData = GetExifValue(profile, ImageMagick.ExifTag.GPSLatitudeRef)
                        If tempData IsNot Nothing Then
                            Dim orientationString As String = CStr(tempData.GetValue())
                            ' The reference letters become the labels for north, south, east and
                            ' west. Any other value leaves the label empty, and an empty label
                            ' keeps the coordinate positive.
                            If orientationString = "N" Then
                                strIDONS = "北緯"
                            ElseIf orientationString = "S" Then
                                strIDONS = "南緯"
                            End If
                        End If
						tempData = GetExifValue(profile, ImageMagick.ExifTag.GPSLongitudeRef)
                        If tempData IsNot Nothing Then
                            Dim orientationString As String = CStr(tempData.GetValue())
                            If orientationString = "E" Then
                                strKEIDOEW = "東経"
                            ElseIf orientationString = "W" Then
                                strKEIDOEW = "西経"
                            End If
                        End If
                        '緯度
                        Dim degree As Integer
                        Dim minute As Integer
                        Dim second As Single

						tempData = GetExifValue(profile, ImageMagick.ExifTag.GPSLatitude)
                        If tempData IsNot Nothing Then

                            gpsData = CType(tempData.GetValue, ImageMagick.Rational())
							' CInt rounds degrees to a whole number, fractional minutes are carried
							' into the seconds, and seconds are
							' rounded to three places. 35/1, 30/1, 1234/100 gives 35 + 30/60 +
							' 12.34/3600, about 35.503428.
							degree = CInt(CSng(gpsData(0).Numerator) / CSng(gpsData(0).Denominator))
							minute = Fix(CSng(gpsData(1).Numerator) / CSng(gpsData(1).Denominator))
							second = CSng(gpsData(2).Numerator) / CSng(gpsData(2).Denominator) _
							 + (CSng(gpsData(1).Numerator) / CSng(gpsData(1).Denominator) - minute) * 60
                            second = Math.Round(second, 3)
                            tmIDO = degree + minute / 60 + second / 3600
                            If strIDONS = "南緯" Then
                                tmIDO *= -1
                            End If
                            ' The text form matches the JPEG reader's output. For example, a north
                            ' reference with 35/1, 30/1 and 1234/100 gives the north label, a
                            ' space, then 35度30分12.340秒.
                            strIDO = strIDONS & Space(1) & degree.ToString & "度" & minute.ToString() & "分" _
                             & second.ToString("###0.000") & "秒"

                        End If
                        '経度
						tempData = GetExifValue(profile, ImageMagick.ExifTag.GPSLongitude)
                        If tempData IsNot Nothing Then

                            gpsData = CType(tempData.GetValue, ImageMagick.Rational())
							degree = CInt(CSng(gpsData(0).Numerator) / CSng(gpsData(0).Denominator))
							minute = Fix(CSng(gpsData(1).Numerator) / CSng(gpsData(1).Denominator))
							' Fractional minutes move into the seconds: 139/1, 4602/100 and 0/1
							' give 46 minutes plus 0.02 × 60 = 1.2 seconds. tmKEIDO is then about
							' 139.767 before a west reference negates it.
							second = CSng(gpsData(2).Numerator) / CSng(gpsData(2).Denominator) _
							 + (CSng(gpsData(1).Numerator) / CSng(gpsData(1).Denominator) - minute) * 60
                            second = Math.Round(second, 3)
                            tmKEIDO = degree + minute / 60 + second / 3600
                            If strKEIDOEW = "西経" Then
                                tmKEIDO *= -1
                            End If
                            strKEIDO = strKEIDOEW & Space(1) & degree.ToString & "度" & minute.ToString() & "分" _
                             & second.ToString("###0.000") & "秒"

                        End If

						tempData = GetExifValue(profile, ImageMagick.ExifTag.GPSImgDirection)
						If tempData IsNot Nothing Then
							' The direction tag is read as a single rational, so 2345/10 gives
							' 234.5 degrees.
							ExifGPSana = CType(tempData.GetValue, ImageMagick.Rational)
							tmDirection = CSng(ExifGPSana.Numerator / ExifGPSana.Denominator)
						End If

						' The image is disposed on every return path, including the Catch.
						image.Dispose()
						Return True
					End If
					image.Dispose()
				End If
            Return False
        Catch
            If image IsNot Nothing Then image.Dispose()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills GPSIdo, GPSKeido and GPSDirection for indexes 1 to SelectedTotalNum, one entry per
    ''' selected photo in selection order. Each entry holds signed decimal degrees, or -1 when a
    ''' value could not be read; index 0 is never written.
    ''' </summary>
    Public Function GetGPSIDOKEIDOInfo(ByVal tmpShowKind As cPublicVar.EnumShowKind) As EnumGPSIDOKEIDOInfoResult
        Dim intContents As Integer
        Dim strInfo As String
        Dim intPosStart As Integer
        Dim intPosEnd As Integer
        Dim intValueLen As Integer
        Dim strLine As String
        Dim intCurrPos As Integer
        Dim intPos As Integer
        Dim strTagName As String
        Dim strValue As String
        Dim dblDegree As Double
        Dim dblMinute As Double
        Dim dblSecond As Double
        Dim strIDONS As String = String.Empty '北緯、南緯
        Dim strKEIDOEW As String = String.Empty '東経、西経

        Dim CurFilePath As String

        Dim FlagFileNameChanged As Boolean = False
        Dim bGetInfoFromPhotoMaster As Boolean = False
        Dim FlagInfoExists As Boolean

		Dim tmpExtension As String

		Dim tmpDirection1 As Single
		Dim tmpDirection2 As Single

		Dim tmHeicIDO As Double
		Dim tmHeicKEIDO As Double
		Dim strHeicIDO As String
		Dim strHeicKEIDO As String
		Dim tmHeicDirection As Single

		Dim num As Integer = SelectedTotalNum
        Dim i As Integer

        OnlyHEICFile()

        'GPS情報を格納する配列はそれぞれSelectedTotalNumの長さで、全ての値－１を初期値とする。
        ReDim GPSIdo(num)
        ReDim GPSKeido(num)
		ReDim GPSDirection(num)

        ' Without the boot flag, a map request allocates m_strPicData and records each selected
        ' file name in it, while any other view clears it. With the flag set, names are recorded
        ' only if m_strPicData is still empty, so an existing list is kept.
        If m_FlagBootFromPhotomaster = False Then
            If tmpShowKind = cPublicVar.EnumShowKind.MM_Map Then
                ReDim cPublicVar.m_strPicData(num)
                bGetInfoFromPhotoMaster = True
            Else
                cPublicVar.m_strPicData = Nothing
                bGetInfoFromPhotoMaster = False
            End If
        Else
            If tmpShowKind = cPublicVar.EnumShowKind.MM_Map Then
                If GetUbound(cPublicVar.m_strPicData) = -1 Then
                    ReDim cPublicVar.m_strPicData(num)
                    bGetInfoFromPhotoMaster = True
                End If
            End If
        End If

        FlagInfoExists = True

        'プログレスバー表示　開始
        If FlagInfoExists Then
            emProgressBarFrom = ProgressBarFrom.MM_GPSSearch
            ' The progress form is opened only if not already shown. It is owned by the map form
            ' when that form is shown, otherwise by the main form.
            If IsFormShown("frmProgressBar") = False Then
                If IsFormShown("frmGoogleMap") Then
                    frmProgressBar.Show(frmGoogleMap)
                Else
                    frmProgressBar.Show(frmMain)
                End If
                frmProgressBar.Refresh()
            End If
        End If

        For i = 1 To num
            FlagFileNameChanged = False
            ' Every entry starts at -1, so a file that is skipped, unreadable or of another type
            ' still ends with the no-value marker.
            GPSIdo(i) = -1
            GPSKeido(i) = -1
			GPSDirection(i) = -1

			If bGetInfoFromPhotoMaster Then
                ' The recorded name is the bare entry from strMyFile, without mstrPath.
                cPublicVar.m_strPicData(i) = strMyFile(PicNumStorage(i) + 1)
            End If

            CurFilePath = mstrPath & strMyFile(PicNumStorage(i) + 1)

            tmpExtension = System.IO.Path.GetExtension(CurFilePath).ToUpper

            'JPE,JPEGの場合のみ
            tmpExtension = System.IO.Path.GetExtension(CurFilePath).ToUpper
            If tmpExtension = ".JPG" Or tmpExtension = ".JPEG" Then
                '-------------------------------------------------------------------------
                If CheckShiftJIS(CurFilePath) = False Then
                    'フォルダ、ファイル名が Shift JIS ではない
                    'Shift JIS のテンポラリファイルを作成
                    If MakeShiftJisNameFile(CurFilePath, FlagFileNameChanged) = False Then
                        'オリジナルファイルを使用
                        Continue For
                    End If
                End If

				' GetGPSIDOKEIDO is called twice. The first call's return sizes a buffer of NUL
				' characters with 10 to spare, the second call fills that buffer, and its return
				' bounds the parsing loop below.
				intContents = GetGPSIDOKEIDO(CurFilePath, Nothing)
                strInfo = New String(Chr(0), intContents + 10)
                intContents = GetGPSIDOKEIDO(CurFilePath, strInfo)

                ' The temporary copy is deleted right after reading and before parsing, and a
                ' failed delete is ignored.
                If FlagFileNameChanged Then
                    Try
                        My.Computer.FileSystem.DeleteFile(CurFilePath) 'テンポラリファイルを削除
                    Catch
                    End Try
                End If
                '-----------------------------------------------------------------------
                If intContents = 0 Then
                    GPSIdo(i) = -1
                    GPSKeido(i) = -1
                Else
                    ' The text is read as lines of the form tag : value, each ending in a carriage
                    ' return. Parsing stops at the first line without a colon, which clears both
                    ' coordinates for this file.
                    intPosStart = 0
                    '　ステップ１　情報連続文字列を一行づつ解析
                    Do
                        'EOL(行終わり)を検出
                        intPosEnd = strInfo.IndexOf(Chr(13), intPosStart)
                        '最後の行にさしかかっている
                        If intPosEnd = -1 Then Exit Do
                        '１行抽出
                        strLine = strInfo.Substring(intPosStart, intPosEnd - intPosStart)

                        'TAGNAME : value の区分　Tagname後に:
                        intCurrPos = strLine.IndexOf(":")
                        If intCurrPos <> -1 Then
                            strTagName = Trim(strLine.Substring(0, intCurrPos - 1)) 'Tag name
                            strValue = Trim(strLine.Substring(intCurrPos + 1))      'value
                            ' The hemisphere line must come before its coordinate line, since any
                            ' label other than the north one, including an empty one, makes the
                            ' latitude negative.
                            If strTagName = "緯度の南北" Then
                                strIDONS = strValue
                            End If
                            If strTagName = "緯度" Then
                                intPos = 0
                                intValueLen = strValue.IndexOf("度", intPos)
                                If intValueLen = -1 Then
                                    GPSIdo(i) = -1
                                    GPSKeido(i) = -1
                                    Exit Do
                                Else
                                    ' Val reads each number before its 度, 分 and 秒 marker, so
                                    ' 35度30分12.34秒 gives 35 + 30/60 + 12.34/3600 = 35.503428 after
                                    ' rounding to six places. A missing marker clears both
                                    ' coordinates and ends this file.
                                    dblDegree = Val(strValue.Substring(intPos, intValueLen - intPos))
                                    intPos = intValueLen + 1
                                    intValueLen = strValue.IndexOf("分", intPos)
                                    If intValueLen = -1 Then
                                        GPSIdo(i) = -1
                                        GPSKeido(i) = -1
                                        Exit Do
                                    Else
                                        dblMinute = Val(strValue.Substring(intPos, intValueLen - intPos))
                                        intPos = intValueLen + 1
                                        intValueLen = strValue.IndexOf("秒", intPos)
                                        If intValueLen = -1 Then
                                            GPSIdo(i) = -1
                                            GPSKeido(i) = -1
                                            Exit Do
                                        Else
                                            dblSecond = Val(strValue.Substring(intPos, intValueLen - intPos))
                                            If strIDONS = "北緯" Then
                                                '北緯
                                                GPSIdo(i) = Math.Round(dblDegree + dblMinute / 60 + dblSecond / 3600, 6)
                                            Else
                                                '南緯
                                                GPSIdo(i) = Math.Round((-1) * (dblDegree + dblMinute / 60 + dblSecond / 3600), 6)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            If strTagName = "経度の東西" Then
                                strKEIDOEW = strValue
                            End If
                            If strTagName = "経度" Then
                                intPos = 0
                                intValueLen = strValue.IndexOf("度", intPos)
                                If intValueLen = -1 Then
                                    GPSIdo(i) = -1
                                    GPSKeido(i) = -1
                                    Exit Do
                                Else
                                    dblDegree = Val(strValue.Substring(intPos, intValueLen - intPos))
                                    intPos = intValueLen + 1
                                    intValueLen = strValue.IndexOf("分", intPos)
                                    If intValueLen = -1 Then
                                        GPSIdo(i) = -1
                                        GPSKeido(i) = -1
                                        Exit Do
                                    Else
                                        dblMinute = Val(strValue.Substring(intPos, intValueLen - intPos))
                                        intPos = intValueLen + 1
                                        intValueLen = strValue.IndexOf("秒", intPos)
                                        If intValueLen = -1 Then
                                            GPSIdo(i) = -1
                                            GPSKeido(i) = -1
                                            Exit Do
                                        Else
                                            dblSecond = Val(strValue.Substring(intPos, intValueLen - intPos))
                                            ' Longitude follows the same rule: only the east label
                                            ' keeps the value positive, and any other label
                                            ' negates it.
                                            If strKEIDOEW = "東経" Then
                                                '東経
                                                GPSKeido(i) = Math.Round(dblDegree + dblMinute / 60 + dblSecond / 3600, 6)
                                            Else
                                                '西経
                                                GPSKeido(i) = Math.Round((-1) * (dblDegree + dblMinute / 60 + dblSecond / 3600), 6)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' The shooting-direction value is a fraction before 度, so 2345/10度
                            ' gives 234.5. Reading stops after this line, so any later lines are
                            ' not parsed.
                            If strTagName = "撮影方向" Then
                                intPos = 0
                                intValueLen = strValue.IndexOf("度", intPos)
                                If intValueLen < 0 Then
                                    Exit Do
                                End If
                                strValue = strValue.Substring(intPos, intValueLen - intPos)
                                intValueLen = strValue.IndexOf("/")
                                tmpDirection1 = CSng(Val(strValue.Substring(0, intValueLen)))
                                tmpDirection2 = CSng(Val(strValue.Substring(intValueLen + 1)))
                                GPSDirection(i) = tmpDirection1 / tmpDirection2
                                Exit Do
                            End If

                        Else
                            GPSIdo(i) = -1
                            GPSKeido(i) = -1
                            Exit Do
                        End If

                        ' The next line is taken to start two characters past the carriage return,
                        ' stepping over a CR LF pair. The loop ends once the start passes the
                        ' length returned by GetGPSIDOKEIDO.
                        intPosStart = intPosEnd + 2
                    Loop Until intPosStart > intContents
                End If
            ElseIf IsHeic(CurFilePath) Or tmpExtension = ".WEBP" Then
				'HEIC,WEBP対応（GPS情報を取得 ウィンドウズフォームアフリケーションのHEIC,WEBP画像をGPS情報を取得）
				tmHeicIDO = m_InValidValue
				' Outputs are preset to m_InValidValue because GetHEICWebPGPSIDOKEIDO leaves them
				' unchanged when a tag is missing, which makes a missing value detectable
				' afterwards.
				tmHeicKEIDO = m_InValidValue
				strHeicIDO = String.Empty
				strHeicKEIDO = String.Empty
				tmHeicDirection = m_InValidValue
				GetHEICWebPGPSIDOKEIDO(CurFilePath, tmHeicIDO, tmHeicKEIDO,
					strHeicIDO, strHeicKEIDO, tmHeicDirection)
				' A position is stored only when both latitude and longitude moved off the
				' sentinel, rounded to six places like the JPEG path.
				If (tmHeicIDO <> m_InValidValue) And (tmHeicKEIDO <> m_InValidValue) Then
					GPSIdo(i) = Math.Round(tmHeicIDO, 6)
					GPSKeido(i) = Math.Round(tmHeicKEIDO, 6)
				Else
					GPSIdo(i) = -1
					GPSKeido(i) = -1
				End If
				If tmHeicDirection <> m_InValidValue Then
					GPSDirection(i) = tmHeicDirection
				Else
					GPSDirection(i) = -1
				End If
			Else
				'JPE,JPEG以外の場合
				GPSIdo(i) = -1
				GPSKeido(i) = -1
			End If

			'----------------------------------------------------------------------------	
			Application.DoEvents()

            'プログレスバー表示中にユーザーがマップをクリックしてプログレスバーフォームが表示されていない場合
            If FlagInfoExists Then
                ' DoEvents above lets the progress form repaint and handle its cancel input
                ' between files. The bar shows i / num × 100 rounded by CInt, so file 3 of 8 gives
                ' 37.5, shown as 38.
                frmProgressBar.ProgressBar1.Value = CInt(CSng(i) / CSng(num) * 100)
                frmProgressBar.Label1.Text = CStr(i) & "/" & CStr(num)

                ' On cancel the arrays keep the values read so far, while later entries still hold
                ' the zero that ReDim gave them rather than -1.
                If FlagBreak Then
                    frmProgressBar.Hide()
                    frmProgressBar.Close()
                    Return EnumGPSIDOKEIDOInfoResult.MM_Cancel
                End If

            End If
        Next
        ' After a full run the progress form is closed only if it is still shown.
        If IsFormShown("frmProgressBar") = True Then
            frmProgressBar.Close()
        End If

        ' The run succeeds if at least one photo has both coordinates different from -1; a lone
        ' latitude or longitude does not count.
        For i = 1 To GetUbound(GPSIdo)
            If GPSIdo(i) <> -1 And GPSKeido(i) <> -1 Then
                Return EnumGPSIDOKEIDOInfoResult.MM_OK
            End If
        Next
        Return EnumGPSIDOKEIDOInfoResult.MM_NoIDOKEIDO

    End Function

End Module
