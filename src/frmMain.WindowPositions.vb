' Computes default sizes and positions for the main window, the two image-view windows and the
' Exif window from the primary screen's working area, and checks saved window rectangles against
' every attached screen. At startup it parses the raw process command line for a quoted argument
' list naming a display tool, a folder and files, then either builds and opens a KML file or shows
' the map dialog with settings restored from the registry. It also sets the default printer
' through WMI, deletes expired .PHM thumbnail files, and lays out the splitters, list view and
' thumbnail scrollbar on resize. frmMain_Resize does nothing until frmMain_Shown has finished and
' set FlagFormShown, so Shown must run before resize layout starts.
Imports System.Runtime.InteropServices
Imports System.IO
Imports Sky_eye.mDrawPicture
Imports Sky_eye.cPublicVar
Imports Sky_eye.cExifInfo
Imports Sky_eye.cIniValue
Imports Sky_eye.cGPS
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.Management
Imports System.Diagnostics.Process
Imports System.Xml

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores -10000 as both the left and top of the GPS-add window; its width and height are not
    ''' touched here.
    ''' </summary>
    Private Sub SetfrmGPSAddWindowPos()

        m_frmGPSAddLeft = -10000
        m_frmGPSAddTop = -10000
    End Sub
    ''' <summary>
    ''' Resets the main window, the first image view and the Exif window; the second image view
    ''' keeps its stored values unless SetImageView2WindowPos is called.
    ''' </summary>
    Private Sub SetWindowPos()

        SetfrmMainWindowPos()
        SetImageView1WindowPos()
        SetfrmExifShowWindowPos()
    End Sub
    ''' <summary>
    ''' Sizes the first image view to 85% of the working area's shorter side with a 920:720 aspect
    ''' ratio, then centres it. On a 1920x1040 area the height is 884, the width about 1130, the
    ''' left about 395 and the top 78. Only Width and Height of the working area are used, so the
    ''' centring ignores a working area that starts away from 0,0.
    ''' </summary>
    Public Sub SetImageView1WindowPos()
        Dim screenWidth As Integer = My.Computer.Screen.WorkingArea.Width
        Dim screenHeight As Integer = My.Computer.Screen.WorkingArea.Height
        If screenWidth > screenHeight Then
            m_ImageViewHeight1 = screenHeight * 0.85
            m_ImageViewWidth1 = m_ImageViewHeight1 * 920 / 720
        Else
            m_ImageViewWidth1 = screenWidth * 0.85
            m_ImageViewHeight1 = m_ImageViewWidth1 * 720 / 920
        End If
        m_ImageViewLeft1 = ((screenWidth - m_ImageViewWidth1) / 2)
        m_ImageViewTop1 = ((screenHeight - m_ImageViewHeight1) / 2)
        ' The width can exceed the screen on nearly square areas: on 1050x1000 the height is 850,
        ' the width about 1086, so the left would be about -18 and is clamped to 0.
        If m_ImageViewLeft1 < 0 Then
            m_ImageViewLeft1 = 0
        End If
        If m_ImageViewTop1 < 0 Then
            m_ImageViewTop1 = 0
        End If
        m_ImageViewWindowState1 = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Same calculation as SetImageView1WindowPos, kept in a separate set of fields so the second
    ''' view can be reset on its own.
    ''' </summary>
    Public Sub SetImageView2WindowPos()
        Dim screenWidth As Integer = My.Computer.Screen.WorkingArea.Width
        Dim screenHeight As Integer = My.Computer.Screen.WorkingArea.Height
        If screenWidth > screenHeight Then
            m_ImageViewHeight2 = screenHeight * 0.85
            m_ImageViewWidth2 = m_ImageViewHeight2 * 920 / 720
        Else
            m_ImageViewWidth2 = screenWidth * 0.85
            m_ImageViewHeight2 = m_ImageViewWidth2 * 720 / 920
        End If
        m_ImageViewLeft2 = ((screenWidth - m_ImageViewWidth2) / 2)
        m_ImageViewTop2 = ((screenHeight - m_ImageViewHeight2) / 2)
        If m_ImageViewLeft2 < 0 Then
            m_ImageViewLeft2 = 0
        End If
        If m_ImageViewTop2 < 0 Then
            m_ImageViewTop2 = 0
        End If
        m_ImageViewWindowState2 = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' The window opens maximized; width and height are still set to the working area minus 20 so
    ''' the restored size fits on screen.
    ''' </summary>
    Public Sub SetfrmMainWindowPos()
        m_frmMainWindowState = FormWindowState.Maximized
        m_frmMainLeft = MaxStep
        m_frmMainTop = MaxStep
        Dim screenWidth As Integer = My.Computer.Screen.WorkingArea.Width
        Dim screenHeight As Integer = My.Computer.Screen.WorkingArea.Height
        m_frmMainWidth = screenWidth - 20
        m_frmMainHeight = screenHeight - 20
    End Sub
    ''' <summary>
    ''' Centres the Exif window at its current size, adding the working area's Left and Top so it
    ''' stays inside the usable area even when a taskbar sits at the top or left.
    ''' </summary>
    Public Sub SetfrmExifShowWindowPos()
        Dim intLeft, intTop As Integer
        Dim intWidth, intHeight As Integer
        intLeft = My.Computer.Screen.WorkingArea.Left
        intTop = My.Computer.Screen.WorkingArea.Top
        intWidth = My.Computer.Screen.WorkingArea.Width
        intHeight = My.Computer.Screen.WorkingArea.Height


        m_frmExifShowWindowState = FormWindowState.Normal
        m_frmExifShowWidth = frmExifShow.Width
        m_frmExifShowHeight = frmExifShow.Height
        m_frmExifShowLeft = intLeft + (intWidth - m_frmExifShowWidth) / 2
        m_frmExifShowTop = intTop + (intHeight - m_frmExifShowHeight) / 2
    End Sub
    ''' <summary>
    ''' Maps a stored window state onto an allowed one: 0 (Normal) and 2 (Maximized) pass through,
    ''' and 1 (Minimized) or any out-of-range number becomes 2.
    ''' </summary>
    Private Function CheckWindowState(ByVal val As Integer) As Integer
        Select Case val
            Case 0
                Return val
            Case 2
                Return val
            Case Else
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Accepts a saved rectangle when it touches any screen. If ws is anything other than
    ''' WriteState.Element, one corner inside any screen's bounds is enough; otherwise only the
    ''' centre point counts. A zero width or height, or any exception, gives False. Example: L=1900,
    ''' T=100, W=800, H=600 on a single 1920x1080 screen passes because the top-left corner is
    ''' inside, although most of the window is off screen.
    ''' </summary>
    Public Function IsLocationValid(ByVal pL As Integer, ByVal pT As Integer, ByVal pW As Integer, ByVal pH As Integer, ByVal ws As System.Xml.WriteState) As Boolean
        Dim fl, ft As Integer

        If pW = 0 Or pH = 0 Then
            Return False
        End If
        Try
            Dim screens() As Screen = Screen.AllScreens
            Dim target As Screen

            If ws <> WriteState.Element Then
                Dim r As Rectangle
                For Each target In screens
                    r = target.Bounds
                    If r.Contains(pL, pT) Then Return True
                    If r.Contains(pL + pW, pT) Then Return True
                    If r.Contains(pL + pW, pT + pH) Then Return True
                    If r.Contains(pL, pT + pH) Then Return True
                Next

            Else
                ' pW / 2 is a Double, so the sum is rounded when stored in the Integer fl and ft.
                fl = pL + pW / 2
                ft = pT + pH / 2
                For Each target In screens
                    With target.Bounds
                        If .Contains(fl, ft) Then
                            Return True
                        End If
                    End With
                Next
            End If
            Return False
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' After the loop strCurrentPrinter holds the matching installed name, or the last installed
    ''' name if nothing matched, or String.Empty if no printers are installed.
    ''' </summary>
    Public Sub CheckDefaultPrinter(ByVal PrinterName As String)

        Dim strCurrentPrinter As String

        strCurrentPrinter = String.Empty
        For Each strCurrentPrinter In _
        System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If strCurrentPrinter.ToLower = PrinterName.ToLower Then
                Exit For
            End If
            ' Walk through all installed printers on the computer
        Next
        ' The case-insensitive compare filters out the no-match case; on a match the installed
        ' spelling, not the caller's, is passed on.
        If String.Compare(strCurrentPrinter, PrinterName, True) <> 0 Then Exit Sub
        SetDefaultPrinter(strCurrentPrinter)
    End Sub

    ''' <summary>
    ''' Returns at once if the printer is already the default, which also avoids the WMI query.
    ''' Otherwise it asks WMI for every Win32_Printer and calls its SetDefaultPrinter method on the
    ''' entry whose name matches.
    ''' </summary>
    Public Sub SetDefaultPrinter(ByVal printerName As String)
        If printerName = New System.Drawing.Printing.PrinterSettings().PrinterName Then Exit Sub ' already the default (Mono has no WMI)
        Using query As New System.Management.ManagementObjectSearcher("Select * from Win32_Printer")
        Using printers As System.Management.ManagementObjectCollection = query.[Get]()
        Dim printer As System.Management.ManagementObject
        For Each printer In printers

            ' This name compare is case-sensitive, unlike the one in CheckDefaultPrinter, which is
            ' why that method passes the installed spelling.
            If CStr(printer("Name")) = printerName Then
                Dim returnValue As Long = Convert.ToInt64(printer.InvokeMethod("SetDefaultPrinter", Nothing, Nothing)("returnValue"))
            End If
        Next
        End Using
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the two Exif-thumbnail menu items mutually exclusive, mirroring m_FlagUseExifPic.
    ''' </summary>
    Private Sub SetUseExifPicMenuChecked()

        If cPublicVar.m_FlagUseExifPic = True Then
            Exifサムネイルを使用するToolStripMenuItem.Checked = True
            Exifサムネイルを使用しないToolStripMenuItem.Checked = False
        Else
            Exifサムネイルを使用するToolStripMenuItem.Checked = False
            Exifサムネイルを使用しないToolStripMenuItem.Checked = True
        End If


    End Sub


    ''' <summary>
    ''' Deletes .PHM files in the Thumb folder whose last write day plus the retention period is
    ''' before today, and updates the catalog list for each one first. Index 4 disables expiry; 0 to
    ''' 3 give 30, 90, 180 or 365 days, and any other value leaves tDeadLine at 0, so files written
    ''' before today qualify.
    ''' </summary>
    Private Sub CatalogFileCreationTimeCheck()

        Dim strEx, tmpAppPath, strThumbPath, strExt As String
        Dim strFileCreDate, strTodaysDate As Date
        Dim SearchedFileName, SearchedPicNumStr As String
        Dim Loop1, tmpInt As Integer
        Dim objSHFileOpStruct As SHFILEOPSTRUCT
        Dim tDeadLine As Integer
        objSHFileOpStruct = New SHFILEOPSTRUCT

        If CatalogFileValidTimeIndex = 4 Then
            Exit Sub
        End If
        Select Case CatalogFileValidTimeIndex
            Case 0
                tDeadLine = 30
            Case 1
                tDeadLine = 90
            Case 2
                tDeadLine = 180
            Case 3
                tDeadLine = 365
        End Select
        strEx = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Adds a separator only if the ApplicationData path does not already end with one.
        If strEx.Substring(strEx.Length - 1, 1) <> strPathSeparatorChar Then strEx = strEx & strPathSeparatorChar
        strEx = strEx & "Sky-eye" & strPathSeparatorChar
        tmpAppPath = strEx
        strThumbPath = tmpAppPath & "Thumb" & strPathSeparatorChar

        If (My.Computer.FileSystem.DirectoryExists(strThumbPath)) Then

            strTodaysDate = Date.Now()
            ' Drops the time of day so dates are compared by calendar day only.
            strTodaysDate = DateSerial(strTodaysDate.Year, strTodaysDate.Month, strTodaysDate.Day)
            Dim F As String

            ' GetFiles returns full paths, so the prefix added on the GetExtension line does not
            ' change the extension it reads.
            Dim A() As String = Directory.GetFiles(strThumbPath, "*", System.IO.SearchOption.TopDirectoryOnly)
            If A IsNot Nothing Then
                For Loop1 = 0 To A.Length - 1
                    F = A(Loop1)
                    strExt = System.IO.Path.GetExtension(strThumbPath & F).ToUpper
                    If strExt = ".PHM" Then
                        strFileCreDate = File.GetLastWriteTime(F)
                        ' DateSerial carries an overflowing day into later months: day 20 plus 30
                        ' in a 30-day month gives day 20 of the next month, and the file goes only
                        ' when today is strictly later.
                        strFileCreDate = DateSerial(strFileCreDate.Year, strFileCreDate.Month, strFileCreDate.Day + tDeadLine)
                        If strTodaysDate > strFileCreDate Then
                            SearchedFileName = System.IO.Path.GetFileName(F)
                            ' Val reads the leading digits of the name before the first dot, so
                            ' "0012.PHM" gives "12", and a name with no leading digits gives "0".
                            SearchedPicNumStr = Val(SearchedFileName.Substring(0, SearchedFileName.IndexOf("."))).ToString()

                            ' Updates CatalogTable.lst for that picture number before the file
                            ' itself is removed.
                            CatalogTableReWrite(strThumbPath & "CatalogTable.lst", False, vbNullChar, SearchedPicNumStr)
                            ' Without FOF_ALLOWUNDO the file is removed
                            ' permanently rather than sent to the Recycle Bin, and no dialog is
                            ' shown.
                            tmpInt = FOF_SILENT
                            ' Adding the flags gives the same result as a bitwise Or only because
                            ' each flag is a separate bit.
                            tmpInt = tmpInt + FOF_NOCONFIRMATION
                            tmpInt = tmpInt + FOF_NOERRORUI
                            objSHFileOpStruct.hwnd = Me.Handle.ToInt32
                            objSHFileOpStruct.wFunc = FO_DELETE
                            objSHFileOpStruct.fFlags = CShort(tmpInt)
                            ' SHFileOperation reads pFrom as a list of names ended by two null
                            ' characters, so both are required even for one file.
                            objSHFileOpStruct.pFrom = F & Chr(0) & Chr(0)
                            SHFileOperation(objSHFileOpStruct)

                        End If
                    End If
                Next

            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks for a quoted command line of the form "exe" "PHOTOMASTER" "tool" "folder" "file" ... .
    ''' The first argument is matched case-insensitively and the tool name exactly. Example:
    ''' "app.exe" "PHOTOMASTER" "Google_Map" "dir\" "a.jpg" "b.jpg" sets mstrPath to dir\, strMyFile
    ''' to {Nothing, a.jpg, b.jpg} and PicNumStorage(1..2) to 0 and 1. If there is no quote at all,
    ''' control jumps to ExitFunction and the function returns False.
    ''' </summary>
    Private Function IsBootFromPhotomaster() As Boolean
        strMyFile = Nothing
        Dim intCommandLine As Integer = GetCommandLine()
        Dim intCommandLineLength As Integer = lstrlenUnicode(intCommandLine)
        Dim CommandLine As String = New String(vbNullChar, (intCommandLineLength + 1) * 2)
        Dim txtLen As Integer
        Dim txtPos As Integer
        Dim tmpTxt, tmpVal As String
        Dim index As Integer


        lstrcpyUnicode(CommandLine, intCommandLine)
        ' GetStrFromBufferA turns the copied buffer into the string that is parsed below.
        CommandLine = GetStrFromBufferA(CommandLine)

        emDisplayTool = DisplayTool.MM_None
        txtLen = CommandLine.Length
        ' Each IndexOf finds the next quote, and the text after it is kept, so opening and closing
        ' quotes alternate as the string is consumed.
        txtPos = CommandLine.IndexOf("""", 0)
        If txtPos = -1 Then
            GoTo ExitFunction
        End If
        tmpTxt = CommandLine.Substring(txtPos + 1)
        txtPos = tmpTxt.IndexOf("""", 0)
        If txtPos = -1 Then
            Return False
        End If
        tmpTxt = tmpTxt.Substring(txtPos + 1)
        txtPos = tmpTxt.IndexOf("""")
        If txtPos = -1 Then
            Return False
        End If
        tmpTxt = tmpTxt.Substring(txtPos + 1)
        txtPos = tmpTxt.IndexOf("""")
        If txtPos = -1 Then
            Return False
        End If
        tmpVal = tmpTxt.Substring(0, txtPos)

        If tmpVal.ToUpper <> "PHOTOMASTER" Then
            Return False
        End If

        tmpTxt = tmpTxt.Substring(txtPos + 1)
        txtPos = tmpTxt.IndexOf("""")
        If txtPos = -1 Then
            Return False
        End If
        tmpTxt = tmpTxt.Substring(txtPos + 1)
        txtPos = tmpTxt.IndexOf("""")
        If txtPos = -1 Then
            Return False
        End If
        tmpVal = tmpTxt.Substring(0, txtPos)

        ' The tool name is compared case-sensitively; an unknown name ends parsing with False.
        If tmpVal = "Google_Earth" Then
            emDisplayTool = DisplayTool.MM_Google_Earth
        ElseIf tmpVal = "Google_Map" Then
            emDisplayTool = DisplayTool.MM_Google_Map
        ElseIf tmpVal = "DenshiMap" Then
            emDisplayTool = DisplayTool.MM_DenshiMap
        Else
            Return False
        End If

        tmpTxt = tmpTxt.Substring(txtPos + 1)
        index = 0
        ' The first quoted value after the tool is the folder; each later one is a file name
        ' within it.
        Do While tmpTxt <> String.Empty
            txtPos = tmpTxt.IndexOf("""")
            If txtPos = -1 Then
                Exit Do
            End If
            tmpTxt = tmpTxt.Substring(txtPos + 1)
            txtPos = tmpTxt.IndexOf("""")
            If txtPos = -1 Then
                Exit Do
            End If
            tmpVal = tmpTxt.Substring(0, txtPos)
            If index = 0 Then
                mstrPath = tmpVal
                index = index + 1
            Else
                ' The folder and name are joined with no separator added, so the folder argument
                ' must end with one; missing files are skipped without using up an index.
                If System.IO.File.Exists(mstrPath & tmpVal) = False Then
                    GoTo LoopNext
                End If
                ' The arrays grow to index + 1 elements and slot 0 is never filled, so Length - 1
                ' equals the number of files found.
                ReDim Preserve strMyFile(index)
                ReDim Preserve PicNumStorage(index)
                strMyFile(index) = tmpVal
                PicNumStorage(index) = index - 1
                index = index + 1
            End If
LoopNext:
            tmpTxt = tmpTxt.Substring(txtPos + 1)
        Loop

        ' Returns False when no listed file existed; emDisplayTool keeps the tool already parsed.
        If strMyFile Is Nothing Then
            Return False
        End If

        ' Google Earth path: shows the notice form, makes thumbnails and a KML file, then opens
        ' the KML through its associated program. A missing association or a launch failure shows
        ' frmWarning but still returns True; only thumbnail or KML failures return False.
        If emDisplayTool = DisplayTool.MM_Google_Earth Then

            m_ShowKind = EnumShowKind.MM_GoogleEarth
            m_FlagBootFromPhotomaster = True
            frmNotice.Show()
            frmNotice.Refresh()
            Application.DoEvents()
            SetThumbNailSizeForMapKind(EnumShowKind.MM_GoogleEarth)
            SelectedTotalNum = strMyFile.Length - 1
            GetGPSIDOKEIDOInfo(EnumShowKind.MM_GoogleEarth)
            If MakeGoogleEarthThumbNail() = False Then
                frmNotice.Close()
                If FlagBreak = False Then
                    MessageBox.Show("サムネイル画像の作成に失敗しました。", "Google Map", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return False
            End If
            If MakeKMLFile() = False Then
                frmNotice.Close()
                Return False
            End If

            If FindAssociatedExecutableFile(klmFilePath, "open") = False Then
                System.Media.SystemSounds.Exclamation.Play()
                frmNotice.Close()
                frmWarning.ShowDialog()
                Application.DoEvents()
                Return True
            End If
            Dim ps As System.Diagnostics.Process
            ps = New System.Diagnostics.Process
            Try

                ps.StartInfo.FileName = klmFilePath
                StartDocument(ps)
                frmNotice.Close()
            Catch exp As Exception
                frmNotice.Close()
                System.Media.SystemSounds.Exclamation.Play()
                frmWarning.ShowDialog()
                Application.DoEvents()
            End Try

            Return True

        ElseIf emDisplayTool = DisplayTool.MM_Google_Map Or emDisplayTool = DisplayTool.MM_DenshiMap Then
            m_ShowKind = EnumShowKind.MM_GoogleEarth
            If emDisplayTool = DisplayTool.MM_Google_Map Then
                m_MapKind = EnumMapKind.MM_GoogleMap
            Else
                m_MapKind = EnumMapKind.MM_Std
            End If
            m_FlagBootFromPhotomaster = True

            ' The process list includes this instance, so more than one entry means another copy
            ' is already running and no dialog is shown.
            If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
                Return True
            End If

            ' With no saved key, all four bounds are set to -1 and the window state is left
            ' unchanged.
            Dim GoogleRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Civil_Works_Sky-eye\Startup", False)
            Dim tmpstr As String
            Dim tmpVW, tmpVH As Integer

            If GoogleRegKey Is Nothing Then
                GoogleMapWidth = -1
                GoogleMapHeight = -1
                GoogleMapLeft = -1
                GoogleMapTop = -1
            Else
                tmpstr = CStr(GoogleRegKey.GetValue("windowstate", "Normal"))
                ' Any stored text other than Normal or Maximized, Minimized included, is treated
                ' as Normal.
                If tmpstr <> "Normal" And tmpstr <> "Maximized" Then
                    tmpstr = "Normal"
                End If

                If tmpstr = "Normal" Then
                    GoogleMapWindowState = FormWindowState.Normal
                ElseIf tmpstr = "Maximized" Then
                    GoogleMapWindowState = FormWindowState.Maximized
                End If


                ' Left and top default to 0 and may be negative for a screen left of or above the
                ' primary one; negative widths and heights become -1.
                GoogleMapLeft = CInt(GoogleRegKey.GetValue("left", 0))
                GoogleMapTop = CInt(GoogleRegKey.GetValue("top", 0))
                tmpVW = CInt(GoogleRegKey.GetValue("width", -1))
                If tmpVW < 0 Then
                    tmpVW = -1
                End If
                GoogleMapWidth = tmpVW
                tmpVH = CInt(GoogleRegKey.GetValue("height", -1))
                If tmpVH < 0 Then
                    tmpVH = -1
                End If
                GoogleMapHeight = tmpVH
                tmpstr = CStr(GoogleRegKey.GetValue("maptype", "ROADMAP"))
                m_MapType = IsMapTypeValid(tmpstr)

                tmpstr = CStr(GoogleRegKey.GetValue("maptype", "ROADMAP"))
                m_MapType = IsMapTypeValid(tmpstr)

                ' These flags are stored as the text "True" or "False" and converted with CBool.
                tmpstr = CStr(GoogleRegKey.GetValue("flagpanel1minimized", "False"))
                m_FlagGoogleMapSplit1Panel1Minimized = CBool(tmpstr)
                tmpstr = CStr(GoogleRegKey.GetValue("flagdirection", "True"))
                m_FlagDirection = CBool(tmpstr)
                ' A saved rectangle that no longer touches any attached screen is replaced by the
                ' same -1 values used when the key is missing.
                If IsLocationValid(GoogleMapLeft, GoogleMapTop, GoogleMapWidth, GoogleMapHeight, GoogleMapWindowState) = False Then
                    GoogleMapWidth = -1
                    GoogleMapHeight = -1
                    GoogleMapLeft = -1
                    GoogleMapTop = -1
                End If
                GoogleRegKey.Close()
            End If
            SelectedTotalNum = strMyFile.Length - 1
            If IsFormShown("frmVersion") Then frmVersion.Close()
            ' Shown modally with this form as owner; True is returned only after it closes.
            frmGoogleMap.ShowDialog(Me)
            Return True

        End If

ExitFunction:

    End Function
    ''' <summary>
    ''' Checks a saved form rectangle against all screens. For a maximized window the centre must
    ''' lie on a screen, because its edges usually sit just outside the screen; otherwise any corner
    ''' is enough. Example: maximized at L=-8, T=-8, W=1936, H=1056 has centre (960, 520), which is
    ''' inside a 1920x1080 screen. Zero width or height, or any exception, gives False.
    ''' </summary>
    Public Function IsLocationValid(ByVal pL As Integer, ByVal pT As Integer, ByVal pW As Integer, ByVal pH As Integer, ByVal ws As FormWindowState) As Boolean
        Dim fl, ft As Integer

        If pW = 0 Or pH = 0 Then
            Return False
        End If
        Try
            Dim screens() As Screen = Screen.AllScreens
            Dim target As Screen

            If ws <> FormWindowState.Maximized Then
                Dim r As Rectangle
                For Each target In screens
                    r = target.Bounds
                    If r.Contains(pL, pT) Then Return True
                    If r.Contains(pL + pW, pT) Then Return True
                    If r.Contains(pL + pW, pT + pH) Then Return True
                    If r.Contains(pL, pT + pH) Then Return True
                Next

            Else
                fl = pL + pW / 2
                ft = pT + pH / 2
                For Each target In screens
                    With target.Bounds
                        If .Contains(fl, ft) Then
                            Return True
                        End If
                    End With
                Next
            End If
            Return False
        Catch
            Return False
        End Try
    End Function
    Private Function CheckVal(ByVal val As Integer) As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Lays out the client area and sizes the thumbnail grid and its scrollbar. Example: a
    ''' 1000-wide panel, a 17-wide scrollbar and MyW + HBT = 160 give Int(983 / 160) = 6 columns; 25
    ''' items give (24 \ 6) + 1 = 5 rows; with totalBT 180 totalLen is 1080, and in a 700-high panel
    ''' Maximum becomes 879.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim tmpRow As Integer
        Dim totalLen As Integer
        Dim dispRow As Integer


        ' Resize events during form load are ignored until frmMain_Shown sets this flag.
        If FlagFormShown = False Then Exit Sub


        ComboBox.Width = ToolStrip2.Width - 100

        ToolStrip1.Refresh()
        ToolStrip2.Refresh()


        With Split1
            ' Split1 fills the space between the menu and both toolstrips at the top and the
            ' status strip at the bottom.
            .SetBounds(0, MenuStrip1.Height + ToolStrip1.Height + ToolStrip2.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - StatusStrip1.Height - MenuStrip1.Height - ToolStrip1.Height - ToolStrip2.Height)
        End With


        If m_FlagSplit2Panel2Minimized = False Then
            ' The list view is hidden while it is moved and then shown again.
            ListView1.Visible = False
            With ListView1
                .SetBounds(0, 40, Split2.Panel2.ClientRectangle.Width, Split2.Panel2.ClientRectangle.Height)
            End With
            ListView1.Visible = True
        End If
        ' Int floors the column count; a panel narrower than one cell gives 0, which is raised to
        ' 1.
        m_colConst = Int((Split2.Panel1.ClientRectangle.Width - VScroll1.Width) / (MyW + HBT))
        If m_colConst < 1 Then
            m_colConst = 1
            ' With a single forced column, the panel is made one cell plus 50 wide so the cell is
            ' not clipped.
            PicPanel.Width = (MyW + HBT) * m_colConst + 50
        Else
            PicPanel.Width = Split1.Panel2.ClientRectangle.Width
        End If
        ' Integer division gives rows rounded up: 25 items in 6 columns give 5 rows, and 0 items
        ' still give 1.
        tmpRow = (intTotalKen - 1) \ m_colConst + 1
        totalLen = (tmpRow + 1) * totalBT
        FlagScroll = True
        With VScroll1
            .Left = Split2.Panel1.ClientRectangle.Width - VScroll1.Width
            .Top = 0
            .Height = Split2.Panel1.ClientRectangle.Height
            If totalLen > Split2.Panel1.ClientRectangle.Height Then
                .Visible = True
            Else
                .Visible = False
            End If
            .LargeChange = 500
            .Value = 0
            If totalLen > Split2.Panel1.ClientRectangle.Height Then
                ' A scrollbar's highest value is Maximum - LargeChange + 1, so adding 500 - 1 lets
                ' the scroll reach totalLen minus the panel height (380 in the example above).
                .Maximum = totalLen - Split2.Panel1.ClientRectangle.Height + 500 - 1
                .Refresh()
            End If
            .BringToFront()
        End With


        dispRow = RetThumbNailVisibleRow()
        If dispRow >= tmpRow Then
            dispRow = tmpRow
        End If
        ' The count drawn is visible rows times columns, capped at the total: 4 rows of 6 give 24
        ' of 25, and 5 rows give 30, capped to 25.
        intThumbKen = dispRow * m_colConst
        If intThumbKen >= intTotalKen Then
            intThumbKen = intTotalKen
        End If
        ' Row positions go back to the top to match the scrollbar value of 0 set above.
        m_PicRow = 0
        Oldm_PicRow = 0
        FlagScroll = False
    End Sub
    Private Sub frmMain_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        m_PicRow = 0
        FlagSplitter1 = True
        FlagSplitter2 = True
        FlagScroll = True
    End Sub
    ''' <summary>
    ''' ResizeEnd also follows a plain move, so the stored position is updated after dragging too;
    ''' maximizing with the caption button does not raise it.
    ''' </summary>
    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        FlagSplitter1 = False
        FlagSplitter2 = False
        FlagScroll = False
        m_frmMainLeft = Me.Left
        m_frmMainTop = Me.Top
        m_frmMainWidth = Me.Width
        m_frmMainHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Sets the system image list on Tv1 and expands it to the last selected virtual path. If 1 is
    ''' always true, so the expand argument passed is always False. FlagTVSelected and the wait
    ''' cursor are held only for the expand and refresh.
    ''' </summary>
    Private Sub SetTreeView()
        Dim KnownPathParent As IntPtr
        Dim path As IntPtr

        SystemImageListManager.SetTreeViewImageList(Tv1, False)
        path = Nothing
        KnownPathParent = Nothing
        Dim blnExpandNode As Boolean = True

        If 1 Then
            blnExpandNode = False
        End If
        FlagTVSelected = True
        Me.Cursor = Cursors.WaitCursor
        TV1DoExpand(m_TreeViewLastSelectedVirtualPath, KnownPathParent, path, False, blnExpandNode, True)
        Tv1.Refresh()
        Me.Cursor = Cursors.Default
        FlagTVSelected = False

    End Sub
    ''' <summary>
    ''' Startup work after the form appears: favorites, tree, path box, thumbnails and device
    ''' watching, in that order.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Load closed the form (started by another program); Mono still shows it, Windows does not.
        If m_FlagBootFromPhotomaster Then Exit Sub

        Me.Refresh()

        ListFavoriteNoHScrollBar(ListFavorite)

        SetTreeView()

        System.Windows.Forms.Application.DoEvents()

        Try
            ' Errors while filling the path box are ignored so the rest of startup still runs.
            ComboBox.Items.Clear()
            ComboBox.Items.Add(m_TreeViewRealNodePath)
            ComboBox.SelectedIndex = 0
        Catch
        End Try
        If IsFormShown("frmVersion") Then frmVersion.Close()


        If FlagRecycleBin = False Then
            ThumbNailShow(m_TreeViewRealNodePath, m_Csh.PIDL, m_Csh.relPIDL)
        End If

        m_WPDNum = RefreshWPDNum()
        ' Under Mono no WM_DEVICECHANGE comes: a device folder that appears or goes under
        ' SKYEYE_WPD_ROOT reaches WndProc as the message a portable device sends.
        If Directory.Exists(Environment.GetEnvironmentVariable("SKYEYE_WPD_ROOT")) Then
            ' Directory.Exists returns False when the variable is unset, so no watcher is made in
            ' that case. Only folder names are watched.
            m_WPDWatcher = New FileSystemWatcher(Environment.GetEnvironmentVariable("SKYEYE_WPD_ROOT")) With {.NotifyFilter = NotifyFilters.DirectoryName}
            ' Watcher events arrive on a worker thread, so BeginInvoke moves the call to the UI
            ' thread; creation and deletion send the same message.
            Dim onDeviceChange As FileSystemEventHandler = Sub(s, ev) BeginInvoke(Sub() WndProc(Message.Create(Handle, 537, New IntPtr(&H8000), IntPtr.Zero)))
            AddHandler m_WPDWatcher.Created, onDeviceChange
            AddHandler m_WPDWatcher.Deleted, onDeviceChange
            m_WPDWatcher.EnableRaisingEvents = True
        End If

        ' Set last so frmMain_Resize only lays out controls once everything above exists.
        FlagFormShown = True
        FlagFormLoad = True
        FlagShown = True


    End Sub



    ''' <summary>
    ''' Thin wrapper over LockWindowUpdate; passing 0 releases the lock.
    ''' </summary>
    Public Sub LockWindow(ByVal hwnd As Integer)
        LockWindowUpdate(hwnd)
    End Sub
    ''' <summary>
    ''' Replaces separators in the first "(" + two separators group, up to its ")", with "A", then
    ''' any remaining doubled separator with "AA". With a backslash separator, "Net(\\srv\a)\x"
    ''' becomes "Net(AAsrvAa)\x". If no ")" follows, Substring throws and the path is returned
    ''' unchanged.
    ''' </summary>
    Private Function AdjustNetWorkDrive(ByVal tmpNodePath As String) As String
        Dim tmpPos1, tmpPos2 As Integer
        Dim FirstDirTxt, ReplaceTxt As String
        Try
            tmpPos1 = tmpNodePath.IndexOf("(" & strTVPathSeparatorChar & strTVPathSeparatorChar)
            If tmpPos1 >= 0 Then
                tmpPos2 = tmpNodePath.IndexOf(")", tmpPos1 + 3)
                FirstDirTxt = tmpNodePath.Substring(tmpPos1, tmpPos2 - tmpPos1 + 1)
                ReplaceTxt = FirstDirTxt.Replace(strTVPathSeparatorChar, "A")
                tmpNodePath = tmpNodePath.Replace(FirstDirTxt, ReplaceTxt)
            End If
            tmpNodePath = tmpNodePath.Replace(strTVPathSeparatorChar & strTVPathSeparatorChar, "AA")
            AdjustNetWorkDrive = tmpNodePath
        Catch
            AdjustNetWorkDrive = tmpNodePath
        End Try

    End Function

End Class
