' Handles the map form's closing and keeps its toolbar marker buttons in step with the shared
' settings in cPublicVar. On close, the window geometry is copied into mDrawPicture. When the form
' was started with m_FlagBootFromPhotomaster set, those values and other settings are also saved
' to the current user's registry. The handler then deletes cached images and map data, releases
' browser handlers and cursors, and unhooks the combo box drawing. ArcQ is the reverse of GetQ: it
' turns a value stored in Q back into its position.
Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    Private Function GetQ(ByVal Index As Integer) As Integer
        Return Q(Index)
    End Function

    Public Function ArcQ(ByVal Num As Integer) As Integer
        ' Scans Q from index 0 up to the bound that mDrawPicture.GetUbound reports and returns the
        ' first index holding Num, or -1 if no index does. For example, with Q = {5, 7, 5},
        ' ArcQ(5) returns 0.
        For i As Integer = 0 To mDrawPicture.GetUbound(Q)
            If Num = Q(i) Then
                Return i
            End If
        Next i
        Return -1
    End Function

    Private Sub frmGoogleMap_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The current WindowState is captured first so that mDrawPicture gets it along with the
        ' size and position already kept in cPublicVar.
        cPublicVar.m_frmGoogleMapWindowState = WindowState
        frmMain.DeleteGoogleMapBitmapArray()
        mDrawPicture.GoogleMapWindowState = cPublicVar.m_frmGoogleMapWindowState
        mDrawPicture.GoogleMapWidth = cPublicVar.m_frmGoogleMapWidth
        mDrawPicture.GoogleMapHeight = cPublicVar.m_frmGoogleMapHeight
        mDrawPicture.GoogleMapLeft = cPublicVar.m_frmGoogleMapLeft
        mDrawPicture.GoogleMapTop = cPublicVar.m_frmGoogleMapTop
        If mDrawPicture.m_FlagBootFromPhotomaster Then
            ' The key is opened writable and created if it is missing. Every value except maptype
            ' is written as a string.
            Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Civil_Works_Sky-eye\Startup", True)
            If regkey Is Nothing Then
                regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Civil_Works_Sky-eye\Startup")
            End If
            regkey.SetValue("windowstate", mDrawPicture.GoogleMapWindowState.ToString)
            regkey.SetValue("left", mDrawPicture.GoogleMapLeft.ToString)
            regkey.SetValue("top", mDrawPicture.GoogleMapTop.ToString)
            regkey.SetValue("width", mDrawPicture.GoogleMapWidth.ToString)
            regkey.SetValue("height", mDrawPicture.GoogleMapHeight.ToString)
            regkey.SetValue("maptype", cPublicVar.m_MapType)
            regkey.SetValue("flagpanel1minimized", cPublicVar.m_FlagGoogleMapSplit1Panel1Minimized.ToString)
            regkey.SetValue("flagdirection", cPublicVar.m_FlagDirection.ToString)
            regkey.Close()
            cPublicVar.WriteMapFile()
            Call mWPD.DeleteTempWPDFolder()
        End If

        DeleteGoogle_MapImageFile()
        ' Any exception here is ignored so that the rest of the cleanup still runs.
        Try
            WebBrowser1.CoreWebView2.Navigate("about:blank")
        Catch
        End Try
        DeletemapFile()
        cGPXData.DeleteGPXSearchPointInfoAL()
        Try
            WebBrowser1RemoveHandler()
        Catch
        End Try
        DisposeCursor()
        CloseKeisoku()
        ' The DrawItem handler is removed only when m_MapKind is nonzero.
        If cPublicVar.m_MapKind <> 0 Then
            RemoveHandler ComboMapKind.ComboBox.DrawItem, AddressOf ComboMapkind_DrawItem
        End If
    End Sub

    Private Sub DeleteGoogle_MapImageFile()
        Dim stP As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' Adds a trailing separator only if one is missing, so the joined path never has a doubled
        ' separator.
        If Not stP.Substring(stP.Length - 1, 1) = mDrawPicture.strPathSeparatorChar Then
            stP = stP + mDrawPicture.strPathSeparatorChar
        End If
        stP = stP & "Sky-eye" & mDrawPicture.strPathSeparatorChar & "Google_Map" & _
                        mDrawPicture.strPathSeparatorChar & "images"
        If System.IO.Directory.Exists(stP) Then
            Dim fileNames As String() = System.IO.Directory.GetFiles(stP, "*.*")
            For Each fileName As String In fileNames
                ' Each file is deleted under its own Try, so one file that can't be deleted
                ' doesn't stop the others from being removed.
                Try
                    System.IO.File.Delete(fileName)
                Catch
                End Try
            Next
        End If
    End Sub

    Private Sub MarkerCheckedChange()
        MarkerKindCheckedChange()
        MarkerSizeCheckedChange()
        MarkerStringKindCheckedChange()
    End Sub

    ''' <summary>
    ''' All three buttons are cleared before one is set, so at most one stays checked. MM_NoShow, or
    ''' any unlisted value, leaves all three unchecked.
    ''' </summary>
    Private Sub MarkerStringKindCheckedChange()
        写真名ToolStripButton1.Checked = False
        番号ToolStripButton1.Checked = False
        マーカーのみToolStripButton1.Checked = False
        Select Case cPublicVar.m_MarkerStringKind
            Case cPublicVar.EnumMarkerStringKind.MM_Number
                番号ToolStripButton1.Checked = True
            Case cPublicVar.EnumMarkerStringKind.MM_FileName
                写真名ToolStripButton1.Checked = True
            Case cPublicVar.EnumMarkerStringKind.MM_NoString
                マーカーのみToolStripButton1.Checked = True
            Case cPublicVar.EnumMarkerStringKind.MM_NoShow
        End Select
        ' Both strips are refreshed so that the changed check states are repainted at once.
        ToolStrip1.Refresh()
        MenuStrip1.Refresh()
    End Sub

    Private Sub MarkerSizeCheckedChange()
        マーカー大ToolStripButton1.Checked = False
        マーカー小ToolStripButton1.Checked = False
        ' Exactly one of the two size buttons ends up checked.
        If cPublicVar.m_FlagMarkerLargeSize Then
            マーカー大ToolStripButton1.Checked = True
        Else
            マーカー小ToolStripButton1.Checked = True
        End If
        ToolStrip1.Refresh()
        MenuStrip1.Refresh()
    End Sub

End Class
