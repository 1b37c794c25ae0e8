' Sends commands from this form to the map page's JavaScript, one Async Sub per page function,
' each awaiting ExecuteScriptFunctionAsync. All methods except Google_MapReturnBefore first check
' FlagFormShown, so nothing is sent before the form has been shown. Each call sits in an empty
' Catch, so a failed script call is silently ignored. Arguments are first turned into script-ready
' values: lowercase booleans, a quoted hex color, DPI-scaled line widths or 0-based indexes.
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core

Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

    Public Async Sub GetSelectedMarkerAddress(Num As Integer)

        If FlagFormShown <> True Then
            Return
        End If
        Try
            ' Num is 1-based and maps through Q to a GPS point index. For example, Num = 1 reads
            ' Q(0). If either index is out of range, the address box is cleared instead of calling
            ' the script.
            If (Num - 1 < 0 Or Num - 1 > GetUbound(Me.Q)) Then
                txtAddress.Text = ""
                Return
            End If
            Dim w As Integer = GetQ(Num - 1)
            If (w < 0 Or w > GetUbound(GPSIdo)) Then
                txtAddress.Text = ""
                Return
            End If

            ' Passes the latitude and longitude of point w to the page.
            Await ExecuteScriptFunctionAsync("getSelectedMarkerAddress", GPSIdo(w), GPSKeido(w))
        Catch
        End Try

    End Sub

    Private Async Sub Google_MapReturnBefore()
        ' Going back to the previous view is skipped while a distance or an area is being measured.
        If emKeisokuMode <> KeisokuMode.mm_None Then Return
        Try
            Await ExecuteScriptFunctionAsync("ReturnBefore")
        Catch
        End Try
    End Sub
    Private Async Sub SetMarkerInfoWindowShow()
        If Not FlagFormShown Then
            Return
        End If
        Try
            Dim flag As Boolean = Me.CheckInfoWindowShow.Checked
            Await ExecuteScriptFunctionAsync("setmarkerinfowindowshow", flag)
        Catch
        End Try
    End Sub

    Private Async Sub Google_MapSelectMarker(Num As Integer)
        If FlagFormShown <> True Then
            Return
        End If
        Try
            ' Num is 1-based here too. The page receives Num - 1 as a 0-based index.
            If (Num < 1 Or Num > GetUbound(GPSIdo)) Then
                Return
            End If
            Dim showinfo As Integer
            ' The info window setting is sent as 1 or 0 rather than as a Boolean.
            If m_FlagInfoWindowShow Then
                showinfo = 1
            Else
                showinfo = 0
            End If
            Await ExecuteScriptFunctionAsync("mouseclickMarkerFromIdx", Num - 1, showinfo)

            ' Recorded only after the script call returns without an exception.
            emOldLabelNum = Num
        Catch
        End Try
    End Sub

    Private Async Sub Google_MapCloseMarkerInfoWindow()
        If Not FlagFormShown Then
            Return
        End If
        ' Cleared before the script call, so it stays empty even if the call fails.
        txtAddress.Text = String.Empty
        Try
            Await ExecuteScriptFunctionAsync("closeMarkerinfoWindow")
        Catch
        End Try
    End Sub
    Private Async Sub Google_MapRefresh()
        If FlagFormShown = False Then
            Return
        End If
        Try
            Await ExecuteScriptFunctionAsync("maprefresh")
        Catch
        End Try
    End Sub
    Private Async Sub Google_MapRefreshGPXTrack()
        If FlagFormShown = False Then
            Return
        End If
        Try
            ' Boolean.ToString gives "True" or "False", so lowering it yields the script literals
            ' true or false.
            Dim flag As String = cGPXData.m_GPXInfo.FlagLineShow.ToString.ToLower
            ' Builds a quoted color string such as '#FF0000' when GetHexColor returns FF0000.
            Dim colorhex As String = "'#" & cGPXData.GetHexColor(cGPXData.retColor(cGPXData.m_GPXInfo.GPXLineColorIndex)) & "'"

            Dim lineweightfloat As Single
            ' Converts the point-based weight to pixels using the main form's DPI. At 96 DPI the
            ' factor is 96/72 ≈ 1.333, so weight 3 becomes CInt(4.0) = 4.
            Using g As System.Drawing.Graphics = My.Forms.frmMain.CreateGraphics
                lineweightfloat = g.DpiX / 72.0!
            End Using
            Dim lineweight As String
            lineweight = CInt(cGPXData.retLineWeight(cGPXData.m_GPXInfo.GPXLineWeightIndex) * lineweightfloat).ToString

            Await ExecuteScriptFunctionAsync("RefreshGPXTrack", flag, colorhex, lineweight)
        Catch
        End Try
    End Sub
    Private Async Sub Google_MapRefreshGPXPinMarker()
        If FlagFormShown = False Then
            Return
        End If
        Try
            Dim FlagWayPointShow As String = cGPXData.m_GPXInfo.FlagWayPointShow.ToString.ToLower
            Dim PinMarkerName As String = cGPXData.m_PinMarkerNameArray(cGPXData.m_GPXInfo.GPXWayPointBackColorIndex)
            Await ExecuteScriptFunctionAsync("RefreshGPXPinMarker", FlagWayPointShow, PinMarkerName)
        Catch
        End Try
    End Sub
    Private Async Sub Google_MapRefreshGPXLabel()
        If FlagFormShown = False Then
            Return
        End If
        Try
            Dim FlagLabelTextShow As String = cGPXData.m_GPXInfo.FlagLabelTextShow.ToString.ToLower
            ' Label visibility reuses the page's pin marker function, passing the label flag with
            ' a fixed marker name of "1".
            Dim PinMarkerName As String = "1"
            Await ExecuteScriptFunctionAsync("RefreshGPXPinMarker", FlagLabelTextShow, PinMarkerName)
        Catch
        End Try
    End Sub
End Class
