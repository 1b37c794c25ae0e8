' Handles the map form's distance and area measuring modes and its thumbnail side panel. Entering
' either measuring mode saves the current marker settings into the em* fields, forces large plain
' markers and greys out the centre cross-line box; CloseKeisoku and the return-to-startup button
' copy the saved values back. The two Make*HtmlFile methods build map.html from three resource
' templates by replacing placeholder text on fixed template lines. GetLink runs a script that
' posts the page's first link back, and then polls emFlagWait until
' CoreWebView2_WebMessageReceived has parsed the centre and zoom into emIDO, emKEIDO and emScale.
' The thumbnail mouse handlers share SelectedPicNum, FlagPicSelected, dragBox and emFlagPicMove to
' select entries, show tooltips and drag one entry onto another to swap their order in Q.
Imports System.IO
Imports System.Globalization
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Text
Imports Microsoft.Win32
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Partial Public Class frmGoogleMap
    Inherits Form

    ''' <summary>
    ''' Removes map.html for good rather than sending it to the recycle bin, and ignores any
    ''' exception the delete throws; a missing file is skipped before the call.
    ''' </summary>
    Private Sub DeletemapFile()
        If My.Computer.FileSystem.FileExists(mapFilePath) Then
            Try
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(mapFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            Catch
            End Try
        End If
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Google_MapRefresh()
    End Sub

    ''' <summary>
    ''' Must run only after WebBrowser1.CoreWebView2 exists, because both lines dereference it. Each
    ''' call adds one more subscription, so calls must pair one-to-one with WebBrowser1RemoveHandler
    ''' to avoid handling each message twice.
    ''' </summary>
    Private Sub WebBrowser1AddHandler()
        AddHandler WebBrowser1.CoreWebView2.ScriptDialogOpening, AddressOf CoreWebView2OnScriptDialogOpening
        AddHandler WebBrowser1.CoreWebView2.WebMessageReceived, AddressOf CoreWebView2_WebMessageReceived
    End Sub

    Private Sub WebBrowser1RemoveHandler()
        RemoveHandler WebBrowser1.CoreWebView2.ScriptDialogOpening, AddressOf CoreWebView2OnScriptDialogOpening
        RemoveHandler WebBrowser1.CoreWebView2.WebMessageReceived, AddressOf CoreWebView2_WebMessageReceived
    End Sub

    ''' <summary>
    ''' Runs whenever the page opens an alert, confirm or prompt dialog: it calls Dispose on the
    ''' sender through late binding and does not use the event arguments.
    ''' </summary>
    Private Sub CoreWebView2OnScriptDialogOpening(sender As Object, e As CoreWebView2ScriptDialogOpeningEventArgs)
        sender.dispose()
    End Sub

    Private Sub CoreWebView2_WebMessageReceived(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs)
        Dim idx As Integer
        Dim strIDO As String = String.Empty
        Dim strKEIDO As String = String.Empty
        Dim strScale As String = String.Empty

        Try
            ' A message that is not a string makes this call throw, and the Catch sends control to
            ' the fallback with strIDO still empty.
            Dim stringmessage As String = e.TryGetWebMessageAsString
            If stringmessage.IndexOf("https://maps.google.com/maps?ll=") = -1 Then
                Exit Try
            End If
            stringmessage = stringmessage.Replace("https://maps.google.com/maps?ll=", "")
            idx = stringmessage.IndexOf(",")
            If idx = -1 Then
                Exit Try
            End If
            ' Replace removes every copy of "latitude,", not just the first, so the remaining text
            ' starts with the longitude.
            strIDO = stringmessage.Substring(0, idx)
            stringmessage = stringmessage.Replace(strIDO & ",", "")
            idx = stringmessage.IndexOf("&")
            If idx = -1 Then
                Exit Try
            End If
            strKEIDO = stringmessage.Substring(0, idx)
            ' Also strips the "&z=" that follows the longitude. If the link uses another key after
            ' the "&", the zoom substring below holds different text and CSng or CInt may throw.
            stringmessage = stringmessage.Replace(strKEIDO & "&z=", "")
            idx = stringmessage.IndexOf("&")
            If idx = -1 Then
                Exit Try
            End If
            strScale = stringmessage.Substring(0, idx)
            ' If a conversion throws here, strIDO and strKEIDO are already non-empty. The fallback
            ' is then skipped, the em values keep whatever was set before, and only emFlagWait is
            ' cleared.
            emIDO = CSng(strIDO)
            emKEIDO = CSng(strKEIDO)
            emScale = CInt(strScale)
            emFlagWait = False
            ' Leaving here skips the fallback, so the parsed values are the ones GetLink's caller
            ' reads.
            Exit Sub
        Catch
        End Try
        ' Reached on an unrecognised message or a parse failure before both coordinates were cut
        ' out. The centre is then read from the form's own getters and rounded to 6 decimals, and
        ' emFlagWait is still cleared so GetLink stops waiting.
        If strIDO = String.Empty Or strKEIDO = String.Empty Then
            emIDO = Math.Round(GetCenterIDO(), 6)
            emKEIDO = Math.Round(GetCenterKEIDO(), 6)
            emScale = GetScaleEx()
        End If
        emFlagWait = False
    End Sub

    ''' <summary>
    ''' Does not await ExecuteScriptAsync. It loops 11 times (I = 0 to 10), calling WaitTime(1000)
    ''' and Application.DoEvents, so the UI thread can dispatch WebMessageReceived. It leaves as
    ''' soon as the handler clears emFlagWait. If the handler is not attached, it always waits out
    ''' all 11 passes.
    ''' </summary>
    Private Sub GetLink()
        'ベースURL
        emFlagWait = True
        ' Posts the href of the first anchor element on the page; the handler accepts it only if
        ' it contains the maps link prefix.
        WebBrowser1.CoreWebView2.ExecuteScriptAsync("window.chrome.webview.postMessage(window.document.getElementsByTagName('a')[0].getAttribute('href'));")
        For I As Integer = 0 To 10
            mGPSThumbNail.WaitTime(1000)
            Application.DoEvents()
            If Not emFlagWait Then
                Exit For
            End If
        Next I
        ' Also reset after a timeout so that a late or missing reply leaves the flag false for the
        ' next call.
        emFlagWait = False
    End Sub

    Private Sub 距離計測ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 距離計測ToolStripMenuItem.Click
        距離計測ToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' Builds the distance-measuring page. KeisokuPreText, then KyoriKeisoku, then KyoriEndText are
    ''' joined with CRLF and written as UTF-8 without a byte-order mark. The templates are split on
    ''' CRLF and edited by fixed line index, so each resource must keep its placeholders on those
    ''' exact lines, or indexing past the end throws. The target folder is not created here and must
    ''' already exist.
    ''' </summary>
    Private Sub MakeKyoriKeisokuHtmlFile(centerIDO As Single, centerKEIDO As Single, Scale As Integer)
        Dim myText As String = Nothing
        Dim myTextArray() As String = Nothing
        Dim myResultText As String = Nothing
        Dim strMapType As String = IsMapTypeValid(m_MapType)
        Dim enc = New UTF8Encoding(False)

        ' With no GPS entries the method returns before setting mapFilePath, so the previous path
        ' and file stay as they were.
        If GetUbound(GPSIdo) = -1 Then
            Exit Sub
        End If
        'ファイルパス
        Dim dirPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Adds a trailing separator only when one is missing, so the folder names can be appended
        ' directly.
        If dirPath.Substring(dirPath.Length - 1, 1) <> strPathSeparatorChar Then
            dirPath &= strPathSeparatorChar
        End If
        dirPath &= "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar
        mapFilePath = dirPath & "map.html"
        myResultText = String.Empty

        'PreText
        myText = My.Resources.KeisokuPreText
        myTextArray = Split(myText, vbCrLf)
        myTextArray(16) = MakeGoogleAPIKey(myTextArray(16))
        ' InvariantCulture keeps a dot decimal separator in the page script. For example, 35.5
        ' becomes "35.5" even on a locale that would write "35,5".
        myTextArray(27) = myTextArray(27).Replace("IDO", centerIDO.ToString(CultureInfo.InvariantCulture))
        myTextArray(27) = myTextArray(27).Replace("KEI", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        myTextArray(30) = myTextArray(30).Replace("縮尺", Scale.ToString)
        myTextArray(38) = myTextArray(38).Replace("地図タイプ", strMapType)
        myText = String.Join(vbCrLf, myTextArray)
        myResultText = myText

        '共通マーカーパス
        dirPath = My.Application.Info.DirectoryPath
        If dirPath.Substring(dirPath.Length - 1, 1) <> strPathSeparatorChar Then
            dirPath &= strPathSeparatorChar
        End If
        Dim markerFilePath As String = dirPath & "点.ico"

        'マーカーポイント
        myText = My.Resources.KyoriKeisoku
        myTextArray = Split(myText, vbCrLf)
        ' The icon placeholder is replaced only when the icon file exists; otherwise the template
        ' text is left unchanged. Backslashes become forward slashes, so C:\App\点.ico is written
        ' as C:/App/点.ico.
        If My.Computer.FileSystem.FileExists(markerFilePath) Then
            markerFilePath = markerFilePath.Replace(strPathSeparatorChar, "/")
            myTextArray(NumWidth) = myTextArray(NumWidth).Replace("アイコンパス", markerFilePath)
        End If
        myText = String.Join(vbCrLf, myTextArray)
        myResultText &= vbCrLf & myText

        'エンドマーカー
        myText = My.Resources.KyoriEndText
        myTextArray = Split(myText, vbCrLf)
        ' Sizes the map to the browser control, 20 pixels shorter: an 800×600 control gives
        ' "800px" and "580px".
        myTextArray(59) = myTextArray(59).Replace("XSize", WebBrowser1.Width.ToString & "px")
        myTextArray(59) = myTextArray(59).Replace("YSize", (WebBrowser1.Height - 20).ToString & "px")
        myText = String.Join(vbCrLf, myTextArray)
        myResultText &= vbCrLf & myText

        File.WriteAllText(mapFilePath, myResultText, enc)
    End Sub

    Private Sub 面積計測ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 面積計測ToolStripMenuItem.Click
        面積計測ToolStripButton1.PerformClick()
    End Sub

    ''' <summary>
    ''' Same steps and line indices as MakeKyoriKeisokuHtmlFile, using the MensekiKeisoku and
    ''' MensekiEndText resources. A change to the shared pre-text or path handling has to be made in
    ''' both methods.
    ''' </summary>
    Private Sub MakeMensekiKeisokuHtmlFile(centerIDO As Single, centerKEIDO As Single, Scale As Integer)
        Dim myText As String = Nothing
        Dim myTextArray() As String = Nothing
        Dim myResultText As String = Nothing
        Dim strMapType As String = IsMapTypeValid(m_MapType)
        Dim enc = New UTF8Encoding(False)

        If GetUbound(GPSIdo) = -1 Then
            Exit Sub
        End If
        'ファイルパス
        Dim dirPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If dirPath.Substring(dirPath.Length - 1, 1) <> strPathSeparatorChar Then
            dirPath &= strPathSeparatorChar
        End If
        dirPath &= "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar
        mapFilePath = dirPath & "map.html"
        myResultText = String.Empty

        'PreText
        myText = My.Resources.KeisokuPreText
        myTextArray = Split(myText, vbCrLf)
        myTextArray(16) = MakeGoogleAPIKey(myTextArray(16))
        myTextArray(27) = myTextArray(27).Replace("IDO", centerIDO.ToString(CultureInfo.InvariantCulture))
        myTextArray(27) = myTextArray(27).Replace("KEI", centerKEIDO.ToString(CultureInfo.InvariantCulture))
        myTextArray(30) = myTextArray(30).Replace("縮尺", Scale.ToString)
        myTextArray(38) = myTextArray(38).Replace("地図タイプ", strMapType)
        myText = String.Join(vbCrLf, myTextArray)
        myResultText = myText

        '共通マーカーパス
        dirPath = My.Application.Info.DirectoryPath
        If dirPath.Substring(dirPath.Length - 1, 1) <> strPathSeparatorChar Then
            dirPath &= strPathSeparatorChar
        End If
        Dim markerFilePath As String = dirPath & "点.ico"

        'マーカーポイント
        myText = My.Resources.MensekiKeisoku
        myTextArray = Split(myText, vbCrLf)
        If My.Computer.FileSystem.FileExists(markerFilePath) Then
            markerFilePath = markerFilePath.Replace(strPathSeparatorChar, "/")
            myTextArray(NumWidth) = myTextArray(NumWidth).Replace("アイコンパス", markerFilePath)
        End If
        myText = String.Join(vbCrLf, myTextArray)
        myResultText &= vbCrLf & myText

        'エンドマーカー
        myText = My.Resources.MensekiEndText
        myTextArray = Split(myText, vbCrLf)
        myTextArray(59) = myTextArray(59).Replace("XSize", WebBrowser1.Width.ToString & "px")
        myTextArray(59) = myTextArray(59).Replace("YSize", (WebBrowser1.Height - 20).ToString & "px")
        myText = String.Join(vbCrLf, myTextArray)
        myResultText &= vbCrLf & myText

        File.WriteAllText(mapFilePath, myResultText, enc)
    End Sub

    ''' <summary>
    ''' Goes through the button's click so that outside callers take the same path as the user.
    ''' </summary>
    Public Sub measureEnd()
        計測終了ToolStripButton1.PerformClick()
    End Sub

    Private Sub 計測終了ToolStripButton1_Click(sender As Object, e As EventArgs) Handles 計測終了ToolStripButton1.Click
        CloseKeisoku()
    End Sub

    ''' <summary>
    ''' Does nothing outside the two measuring modes, so calling it twice cannot overwrite the live
    ''' settings with stale saved ones. Marker images are rebuilt from the restored fields before
    ''' the mode is reset and MarkerCheckedChange is called.
    ''' </summary>
    Private Sub CloseKeisoku()
        If emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Or emKeisokuMode = KeisokuMode.mm_MensekiKeisoku Then
            m_MarkerStringKind = emOldMarkerStringKind
            m_MarkerKind = emOldMarkerKind
            m_FlagDirection = emFlagDirection
            m_FlagMarkerLargeSize = emFlagMarkerLargeSize
            MakeMarkerImageFile()
            emKeisokuMode = KeisokuMode.mm_None
            MarkerCheckedChange()
            CheckCenterCrossLine.AutoCheck = True
            CheckCenterCrossLine.ForeColor = Color.White
            RefreshWebBrowser(False)
        End If
    End Sub

    Private Sub 面積計測ToolStripButton1_Click(sender As Object, e As EventArgs) Handles 面積計測ToolStripButton1.Click

        ' Saves only when coming from a non-measuring mode. Switching straight from distance to
        ' area keeps the settings saved before the first switch instead of the forced measuring
        ' ones.
        If emKeisokuMode <> KeisokuMode.mm_KyoriKeisoku And emKeisokuMode <> KeisokuMode.mm_MensekiKeisoku Then
            emOldMarkerStringKind = m_MarkerStringKind
            emOldMarkerKind = m_MarkerKind
            emFlagDirection = m_FlagDirection
            emFlagMarkerLargeSize = m_FlagMarkerLargeSize
        End If

        ' Measuring always uses large plain markers with no label text and no direction arrow; the
        ' image files are regenerated to match.
        m_MarkerKind = EnumMarkerKind.MM_Marker
        m_MarkerStringKind = EnumMarkerStringKind.MM_NoString
        m_FlagDirection = False
        m_FlagMarkerLargeSize = True
        MakeMarkerImageFile()
        ' Stops the user from toggling the cross-line box while measuring; CloseKeisoku and the
        ' return button re-enable it.
        CheckCenterCrossLine.AutoCheck = False
        CheckCenterCrossLine.ForeColor = Color.Gray
        MarkerCheckedChange()
        emKeisokuMode = KeisokuMode.mm_MensekiKeisoku
        RefreshWebBrowser(False)

    End Sub

    Private Sub 距離計測ToolStripButton1_Click(sender As Object, e As EventArgs) Handles 距離計測ToolStripButton1.Click

        ' Same save rule as the area button: settings are saved only when entering measuring mode
        ' from outside it.
        If emKeisokuMode <> KeisokuMode.mm_KyoriKeisoku And emKeisokuMode <> KeisokuMode.mm_MensekiKeisoku Then
            emOldMarkerStringKind = m_MarkerStringKind
            emOldMarkerKind = m_MarkerKind
            emFlagDirection = m_FlagDirection
            emFlagMarkerLargeSize = m_FlagMarkerLargeSize
        End If

        m_MarkerKind = EnumMarkerKind.MM_Marker
        m_MarkerStringKind = EnumMarkerStringKind.MM_NoString
        m_FlagDirection = False
        m_FlagMarkerLargeSize = True
        MakeMarkerImageFile()
        CheckCenterCrossLine.AutoCheck = False
        CheckCenterCrossLine.ForeColor = Color.Gray
        m_MarkerKind = EnumMarkerKind.MM_Marker
        MarkerCheckedChange()
        emKeisokuMode = KeisokuMode.mm_KyoriKeisoku
        RefreshWebBrowser(False)

    End Sub

    Private Sub 起動時の画面に戻るToolStripButton1_Click(sender As Object, e As EventArgs) Handles 起動時の画面に戻るToolStripButton1.Click

        ' Restores the saved marker settings as CloseKeisoku does, but then always resets the mode
        ' and the cross-line box and refreshes with True, even when no measuring mode was active.
        If emKeisokuMode = KeisokuMode.mm_KyoriKeisoku Or emKeisokuMode = KeisokuMode.mm_MensekiKeisoku Then
            m_MarkerStringKind = emOldMarkerStringKind
            m_MarkerKind = emOldMarkerKind
            m_FlagDirection = emFlagDirection
            m_FlagMarkerLargeSize = emFlagMarkerLargeSize
            MakeMarkerImageFile()
            emKeisokuMode = KeisokuMode.mm_None
            MarkerCheckedChange()
        End If
        emKeisokuMode = KeisokuMode.mm_None
        CheckCenterCrossLine.AutoCheck = True
        CheckCenterCrossLine.ForeColor = Color.White
        Dim CenterIDO = Math.Round(GetCenterIDO(), 6)
        Dim CenterKEIDO = Math.Round(GetCenterKEIDO(), 6)
        Dim ScaleEx = GetScaleEx()

        RefreshWebBrowser(True)

    End Sub

    ''' <summary>
    ''' For each GPS entry from 1 to GetUbound(GPSIdo) that has both coordinates other than -1 and a
    ''' non-zero bitmap handle, it resizes the bitmap, draws the outline, saves it as
    ''' image{n-1}_roll.jpg and makes a thumbnail. The resized GDI object is deleted afterwards. It
    ''' returns False only when FlagBreak is seen, and True otherwise.
    ''' </summary>
    Private Function Refreshimage_rollThumb() As Boolean
        Dim sheetNumPic As Integer
        Dim NumBitmap As Integer
        Dim NumBitmapEx As Integer
        Dim icount As Integer
        Dim flagRefreshProgressBar As Boolean = False
        Dim dirname As String
        Dim SaveSize As Size

        'フォルダ名
        dirname = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If dirname.Substring(dirname.Length - 1, 1) <> strPathSeparatorChar Then
            dirname &= strPathSeparatorChar
        End If
        dirname &= "Sky-eye" & strPathSeparatorChar & "Google_Map" & strPathSeparatorChar & "images"
        SaveSize = m_ThumbGoogleMapSmallSizeEx

        icount = GetUbound(GPSIdo)
        ' The progress window is used only for five or more entries. FlagBreak is checked only
        ' inside that branch, so smaller runs cannot be cancelled.
        If icount >= 5 Then
            flagRefreshProgressBar = True
        End If

        If flagRefreshProgressBar Then
            emProgressBarFrom = ProgressBarFrom.MM_MakeMapThumbNail
            If Not IsFormShown("frmProgressBar") Then
                frmProgressBar.Show(Me)
            End If
        End If

        For sheetNumPic = 1 To icount
            If GPSIdo(sheetNumPic) <> -1 And GPSKeido(sheetNumPic) <> -1 Then
                NumBitmap = m_GoogleMapBitmapArray(sheetNumPic)
                ' An Integer used as a condition is true for any non-zero handle, so a zero handle
                ' is skipped.
                If NumBitmap Then
                    NumBitmapEx = GethBitmapEx(NumBitmap, SaveSize.Width, SaveSize.Height)
                    DrawOuterLine(NumBitmapEx, cPublicVar.EnumShowKind.MM_Map)
                    ' The file name is zero-based while the loop is one-based: entry 1 writes
                    ' image0_roll.jpg.
                    SaveBmpAsJpeg(dirname & strPathSeparatorChar & "image" & (sheetNumPic - 1).ToString & "_roll.jpg", NumBitmapEx, Nothing, 0, 0, 85, True, False, False, EnumSubSampling.MM_422, 0)
                    'ThumbNailを作成
                    frmMain.MakeSelectedThumbNail(NumBitmapEx, dirname & strPathSeparatorChar, sheetNumPic)
                    DeleteObject(NumBitmapEx)
                End If
            End If
            Application.DoEvents()
            If flagRefreshProgressBar Then
                ' The Single result is converted to the Integer Value with rounding to even: entry
                ' 3 of 8 gives 37.5, which becomes 38.
                frmProgressBar.ProgressBar1.Value = (CSng(sheetNumPic) / CSng(icount) * 100)
                frmProgressBar.Label1.Text = sheetNumPic.ToString & "/" & icount.ToString
                If FlagBreak Then
                    frmProgressBar.Hide()
                    frmProgressBar.Close()
                    Return False
                End If
            End If
        Next
        If IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If
        Return True
    End Function


    Private Sub マーカー撮影方向ありToolStripButton1_Click(sender As Object, e As EventArgs) Handles マーカー撮影方向ありToolStripButton1.Click

        m_MarkerKind = EnumMarkerKind.MM_Marker
        m_FlagDirection = True
        MarkerCheckedChange()
        RefreshWebBrowser(False)

    End Sub

    Private Sub マーカー撮影方向なしToolStripButton1_Click(sender As Object, e As EventArgs) Handles マーカー撮影方向なしToolStripButton1.Click

        m_MarkerKind = EnumMarkerKind.MM_Marker
        m_FlagDirection = False
        MarkerCheckedChange()
        RefreshWebBrowser(False)

    End Sub

    Private Sub 画像ToolStripButton1_Click(sender As Object, e As EventArgs) Handles 画像ToolStripButton1.Click

        Application.DoEvents()
        emKeisokuMode = KeisokuMode.mm_None
        CheckCenterCrossLine.AutoCheck = True
        CheckCenterCrossLine.ForeColor = Color.White
        m_MarkerKind = EnumMarkerKind.MM_Image
        MarkerCheckedChange()
        RefreshWebBrowser(False)

    End Sub

    ''' <summary>
    ''' Records whether the last non-client left press was on the title bar; hit-test code 2 is the
    ''' caption area. Any exception from the base handler is swallowed.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_NCLBUTTONDOWN As Integer = &HA1 '非クライアント領域で左ボタンを押したときのメッセージ

        Try
            If m.Msg = WM_NCLBUTTONDOWN Then 'ウィンドウの非クライアント領域を押した時
                If m.WParam.ToInt32() = 2 Then 'タイトルバー左ボタンを押した時
                    FlagCaptionTitleMouseDown = True
                End If
            End If
            If m.Msg = WM_NCLBUTTONDOWN Then 'ウィンドウの非クライアント領域を押した時
                If m.WParam.ToInt32() <> 2 Then 'タイトルバー以外を押した時
                    FlagCaptionTitleMouseDown = False
                End If
            End If
            MyBase.WndProc(m)
        Catch
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the minimized state and lays the panel out again before the map is refreshed at its
    ''' new width.
    ''' </summary>
    Private Sub btnWindowSize_Click(sender As Object, e As EventArgs) Handles btnWindowSize.Click
        m_FlagGoogleMapSplit1Panel1Minimized = Not m_FlagGoogleMapSplit1Panel1Minimized
        SetSplit1(True)
        RefreshWebBrowser(False)
    End Sub

    ''' <summary>
    ''' FlagPaint and FlagSplitter are held true while controls are resized and shown, so
    ''' PicPanel_Paint skips its off-screen redraw. Both are cleared at the end. When blnRefresh is
    ''' true, the thumbnails are then drawn once directly onto the panel.
    ''' </summary>
    Public Sub SetSplit1(blnRefresh As Boolean)
        Dim flagVScrollbarVisible As Boolean
        Dim delta As Integer

        FlagSplitter = True
        FlagPaint = True

        ' In the minimized state the selection is cleared and the marker info window closed,
        ' because the thumbnails it refers to are hidden. The splitter is collapsed to 32 pixels.
        If m_FlagGoogleMapSplit1Panel1Minimized Then
            FlagPicSelected = False
            Google_MapCloseMarkerInfoWindow()
            Split1.SplitterDistance = 32
            ' Placed after the splitter change so that the button sits 1 pixel inside the new
            ' right edge of Panel1.
            btnWindowSize.Left = Split1.Panel1.ClientRectangle.Width - btnWindowSize.Width - 1
            btnWindowSize.Image = My.Resources.ウインドウを元のサイズに戻す.ToBitmap
            btnWindowSize.Refresh()
            ToolTip1.SetToolTip(btnWindowSize, "パネルを元のサイズに戻す")

            Picpanel.Visible = False
            VScroll1.Visible = False
            Label1.Visible = False
            Panel1.Visible = False
            Panel2.Visible = False
            Label3.Visible = False
        Else
            ' delta adds the scrollbar width only when flagVScrollbarVisible is True after
            ' SetVScroll1. For example, a width of 200 with a 17-pixel bar gives 217, and the
            ' value is raised to Panel1MinSize if that is larger.
            SetVScroll1(flagVScrollbarVisible)
            delta = 0
            If flagVScrollbarVisible Then
                delta = VScroll1.Width
            End If
            Dim setsplitterdistance As Integer = Split1Panel1Width + delta

            If (Split1Panel1Width + delta) < Split1.Panel1MinSize Then
                setsplitterdistance = Split1.Panel1MinSize
            End If
            Split1.SplitterDistance = setsplitterdistance

            btnWindowSize.Image = My.Resources.ウインドウの最小化.ToBitmap
            btnWindowSize.Left = Split1.Panel1.ClientRectangle.Width - btnWindowSize.Width - 1
            btnWindowSize.Refresh()
            If flagVScrollbarVisible Then
                ComboSortItem.Left = Split1.Panel1.ClientRectangle.Width - ComboSortItem.Width - VScroll1.Width
            Else
                ComboSortItem.Left = Split1.Panel1.ClientRectangle.Width - ComboSortItem.Width - 5
            End If
            ToolTip1.SetToolTip(btnWindowSize, "パネル最小化する")
            Picpanel.Visible = True
            Picpanel.Refresh()
            Label1.Visible = True
            Label1.Refresh()
            Panel1.Visible = True
            Panel1.Refresh()
            Panel2.Visible = True
            Panel2.Refresh()
            Label3.Visible = True
            Label3.Refresh()

        End If
        Panel1.Refresh()
        FlagPaint = False
        FlagSplitter = False
        If blnRefresh Then
            Using g As Graphics = Picpanel.CreateGraphics()
                GoogleMapThumbNailRefreshFromOffScreen(g)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Converts the one-based SelectedPicNum into a zero-based index into Q. Anything outside 0 to
    ''' GetUbound(Q), for example SelectedPicNum 0, gives -1.
    ''' </summary>
    Public Function GetSelectedPicIndex() As Integer
        Dim Index As Integer = SelectedPicNum - 1
        If Index >= 0 And Index <= GetUbound(Q) Then
            Return Index
        Else
            Return -1
        End If
    End Function

    Private Sub Picpanel_DoubleClick(sender As Object, e As EventArgs) Handles Picpanel.DoubleClick
        If FlagPicSelected Then
            If Not IsFormShown("ImageView") Then
                m_ImageViewFrom = EnumImageViewFrom.MM_FromfrmGoogleMap
                ImageView.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ImageView passes a zero-based index, so it is stored one-based to match SelectedPicNum.
    ''' </summary>
    Public Sub RefreshSelectedThumbNailFromImageView(Index As Integer)
        FlagPicSelected = True
        SelectedPicNum = Index + 1
        RefreshPointMarker()
    End Sub

    ''' <summary>
    ''' The panel is repainted first so the selection outline is current. The map marker is moved
    ''' only for a number within 1 to GetUbound(GPSIdo).
    ''' </summary>
    Public Sub RefreshPointMarker()

        Picpanel.Refresh()
        If FlagPicSelected Then
            If SelectedPicNum >= 1 And SelectedPicNum <= GetUbound(GPSIdo) Then
                PointMarker(SelectedPicNum)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps only the display order held in Q; the entries that Q points to through PicNumStorage
    ''' stay where they are.
    ''' </summary>
    Private Sub SwapThumbNailData(Index1 As Integer, Index2 As Integer)
        Dim Swapinteger As Integer

        Swapinteger = Q(Index1)
        Q(Index1) = Q(Index2)
        Q(Index2) = Swapinteger
    End Sub

    ''' <summary>
    ''' Builds the drag cursor from resource bytes. If loading fails, DragMoveCursor keeps its
    ''' previous value, which may be Nothing.
    ''' </summary>
    Private Sub CreateCursor()
        Dim ms As MemoryStream
        Dim cursorImg() As Byte

        cursorImg = My.Resources.DragDropMove

        Try
            ms = New MemoryStream(cursorImg)
            DragMoveCursor = New Cursor(ms)
            ms.Dispose()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Clears the reference after disposing so a second call does nothing.
    ''' </summary>
    Private Sub DisposeCursor()
        If DragMoveCursor IsNot Nothing Then
            DragMoveCursor.Dispose()
            DragMoveCursor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Completes a drag that PicPanel_MouseMove started. The two one-based numbers are swapped as
    ''' zero-based indices only when both are positive and differ, and then the map is refreshed.
    ''' The drag state is cleared on every release, whatever the button.
    ''' </summary>
    Private Sub Picpanel_MouseUp(sender As Object, e As MouseEventArgs) Handles Picpanel.MouseUp
        Dim buttonpush As MouseButtons = e.Button
        Dim newSelectedPicNum As Integer

        newSelectedPicNum = GetSelectedPicNum(e.X, e.Y)
        DirectCast(sender, PictureBoxInPutKey).Cursor = Cursors.Default
        If buttonpush = MouseButtons.Left Then
            If emFlagPicMove Then
                If newSelectedPicNum > 0 Then
                    If SelectedPicNum > 0 Then
                        If SelectedPicNum <> newSelectedPicNum Then
                            SwapThumbNailData(SelectedPicNum - 1, newSelectedPicNum - 1)
                            DirectCast(sender, PictureBoxInPutKey).Refresh()
                            RefreshWebBrowser(False)
                        End If
                    End If
                End If
            End If
        End If
        emFlagPicMove = False
        dragBox = Rectangle.Empty
    End Sub

    ''' <summary>
    ''' Does nothing until FlagFormShown is set. The selection accepts numbers from 0 to
    ''' GetUbound(Q)+1, which is the one-based count of Q.
    ''' </summary>
    Private Sub PicPanel_MouseDown(sender As Object, e As MouseEventArgs) Handles Picpanel.MouseDown

        Dim buttonpush As MouseButtons = e.Button
        Dim selPicNum As Integer
        Dim dragSize As Size

        emFlagPicMove = False

        If FlagFormShown Then

            selPicNum = GetSelectedPicNum(e.X, e.Y)
            If selPicNum >= 0 And selPicNum <= GetUbound(Q) + 1 Then
                FlagPicSelected = True
                SelectedPicNum = selPicNum
            Else
                FlagPicSelected = False
            End If
            sender.refresh()
            RefreshImageViewPic()
            Application.DoEvents()

            If buttonpush = MouseButtons.Left Then

                dragSize = SystemInformation.DragSize
                ' The drag box is centred on the press point with the system drag size. A 4×4 size
                ' at (100,50) gives a box from (98,48) with width and height 4, and moving outside
                ' it starts a drag.
                dragBox = New Rectangle(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2), dragSize.Width, dragSize.Height)

                If FlagPicSelected Then
                    If SelectedPicNum >= 1 And SelectedPicNum <= GetUbound(GPSIdo) Then
                        PointMarker(SelectedPicNum)
                    End If
                Else
                    Google_MapCloseMarkerInfoWindow()
                End If

            ElseIf buttonpush = MouseButtons.Right Then

                ' "Show" is enabled only when a thumbnail is selected, and the context menu is
                ' attached on each right press.
                If FlagPicSelected Then
                    mnuThumbNailShow.Enabled = True
                Else
                    mnuThumbNailShow.Enabled = False
                End If
                DirectCast(sender, PictureBoxInPutKey).ContextMenuStrip = mnuThumbnail
            End If
        End If
    End Sub

    ''' <summary>
    ''' Brings an open ImageView to the front and loads the selected file. Q, then PicNumStorage,
    ''' then one is added to index strMyFile.
    ''' </summary>
    Private Sub RefreshImageViewPic()
        Dim NumPic As Integer

        If FlagPicSelected Then
            If IsFormShown("ImageView") Then
                With ImageView
                    .BringToFront()
                    .PicNumIndex = GetSelectedPicIndex()
                    NumPic = PicNumStorage(Q(SelectedPicNum - 1))
                    .ReadFile(strMyFile(NumPic + 1))
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the label strip under each visible thumbnail row and returns its one-based item
    ''' number, or -1. Rows run from emPicRow+1 for RetThumbNailVisibleRow more rows, capped at
    ''' emTotalKen. For example, with ThumbNailBT 5, height 100 and label 20, the third visible row
    ''' has its label from y 345 to 365.
    ''' </summary>
    Private Function GetLabelFileNameNum(x As Integer, y As Integer) As Integer
        Dim I As Integer
        Dim py As Integer
        Dim flagPtInRect As Integer
        Dim r As mPrintPreview.RECTEx
        Dim numPicRowOffScreen As Integer = RetThumbNailVisibleRow()

        Dim numTop As Integer = emPicRow + 1
        Dim numBottom As Integer = numTop + numPicRowOffScreen

        If numBottom > emTotalKen Then
            numBottom = emTotalKen
        End If

        For I = numTop To numBottom
            py = ((I - numTop) * (ThumbNailHeight + ThumbNailLabelHeight)) + ThumbNailBT + ThumbNailHeight
            SetRect(r, CInt(ThumbNailBT), py, CInt(ThumbNailWidth), py + ThumbNailLabelHeight)
            flagPtInRect = PtInRect(r, x, y)
            If flagPtInRect Then
                Return I
            End If
        Next I
        Return -1
    End Function

    Private Sub PicPanel_MouseMove(sender As Object, e As MouseEventArgs) Handles Picpanel.MouseMove

        Dim selLabelNum As Integer
        Dim strFileName As String

        DirectCast(sender, PictureBox).Select()
        selLabelNum = GetLabelFileNameNum(e.X, e.Y)
        Picpanel.Select()

        ' If the left mouse button is pressed and the
        ' mouse pointer is outside the drag box.
        Try
            ' A drag starts only once the left button moves outside the box set on MouseDown and
            ' at least one item is selected. MouseUp clears dragBox, so plain moves without a
            ' press never start a drag.
            If (e.Button = MouseButtons.Left AndAlso dragBox <> Rectangle.Empty AndAlso Not dragBox.Contains(e.X, e.Y)) Then
                If SelectedTotalNum = 0 Then
                    Exit Sub
                End If
                emFlagPicMove = True
                DirectCast(sender, PictureBoxInPutKey).Cursor = DragMoveCursor
            End If
        Catch
        End Try
        Try
            ' The tooltip is set only when the hovered label changes, so it is not reset on every
            ' mouse move; leaving all labels clears it.
            If selLabelNum = -1 Then
                ToolTip1.SetToolTip(Picpanel, String.Empty)
                emOldLabelNum = -1
            ElseIf (selLabelNum <> emOldLabelNum) And ((selLabelNum - 1) <= GetUbound(Q)) Then
                strFileName = strMyFile(PicNumStorage(Q(selLabelNum - 1)) + 1)
                ToolTip1.SetToolTip(Picpanel, strFileName)
                emOldLabelNum = selLabelNum
            End If
        Catch
        End Try


    End Sub

    Private Sub PicPanel_MouseWheel(sender As Object, e As MouseEventArgs) Handles Picpanel.MouseWheel

        Dim DELTAV As Integer

        Try
            ' Each wheel notch scrolls three thumbnail rows. For example, rows 120 pixels tall
            ' give a 360-pixel step, and the value is clamped between 0 and Maximum - 500 + 1.
            DELTAV = ThumbNailHeight + ThumbNailLabelHeight
            With VScroll1
                If .Visible Then            ' 縦スクロールバーが表示中であればスクロールする
                    If e.Delta > 0 Then     ' 上回転
                        If .Value - (DELTAV * 3) >= 0 Then
                            .Value -= DELTAV * 3
                        Else
                            .Value = 0
                        End If
                    Else          ' 下回転
                        If .Value + (DELTAV * 3) < .Maximum - 500 + 1 Then
                            .Value += DELTAV * 3
                        Else
                            .Value = .Maximum - 500 + 1
                        End If
                    End If
                End If
            End With
        Catch
            ' Setting Value outside the bar's range throws. The handler then pins the bar to the
            ' end it was moving toward.
            If e.Delta > 0 Then     ' 上回転
                VScroll1.Value = 0
            Else          ' 下回転
                VScroll1.Value = VScroll1.Maximum - 500 + 1
            End If
        End Try
    End Sub

    Private Sub PicPanel_Paint(sender As Object, e As PaintEventArgs) Handles Picpanel.Paint
        ' Skips drawing while SetSplit1 is changing the layout, since it draws the panel itself
        ' once it has finished.
        If FlagPaint Then
        Else
            GoogleMapThumbNailRefreshFromOffScreen(e.Graphics)
        End If
    End Sub

End Class
