' Connects this form to a map page hosted in a WebView2 control, in both directions. Outgoing
' calls go through ExecuteScriptFunctionAsync, which turns a function name and arguments into one
' JavaScript call. Incoming calls arrive on ExternalGMapObj, a COM-visible object whose methods
' page script calls to push map type, scale, center, selected marker and address into the form's
' default instance. The Async Sub wrappers run only after FlagFormShown is set and swallow every
' exception. PictureBoxInPutKey sends Up and Down arrow keys to the form's picture selection.
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json

Partial Public Class frmGoogleMap
    Inherits System.Windows.Forms.Form

#Region "GPX情報"
    Private Async Sub Google_MapRefreshGPXStartPoint()
        If FlagFormShown Then
            Try
                ' Lowercasing Boolean.ToString gives "true" or "false". The value is then
                ' JSON-serialized as a string, so the script receives the quoted text rather than
                ' a JavaScript boolean.
                Dim strShow As String = cGPXData.m_GPXInfo.FlagStartPointShow.ToString().ToLower()
                Await ExecuteScriptFunctionAsync("RefreshStartPoint", strShow)
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

#Region "Web Browser Script"
    Private Async Sub GetHTLMElement()
        If FlagFormShown Then
            Try
                Dim strResult As String = Await ExecuteScriptFunctionAsync("getHTMLElement")
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Async Sub Google_MapPanMap(ByVal Num As Integer)
        If FlagFormShown Then
            Try
                ' Num is 1-based, so Num=1 reads Q(0). Out-of-range values exit silently instead
                ' of throwing.
                If Num - 1 < 0 Or Num - 1 > GetUbound(Q) Then
                    Exit Sub
                End If
                Dim nIndex As Integer = GetQ(Num - 1)
                ' The value taken from Q is itself an index into GPSIdo and GPSKeido, so it gets
                ' its own bounds check before either array is read.
                If nIndex < 0 Or nIndex > GetUbound(GPSIdo) Then
                    Exit Sub
                End If
                Await ExecuteScriptFunctionAsync("panMap", GPSIdo(nIndex), GPSKeido(nIndex))
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Async Function ExecuteScriptFunctionAsync(ByVal functionName As String, ByVal ParamArray parameters As Object()) As Task(Of String)
        ' Each argument is JSON-serialized, so strings arrive quoted and escaped. For example,
        ' ("panMap", 35.5, 139.7) becomes panMap(35.5,139.7), and no parameters gives panMap().
        Dim script As String = functionName & "("
        For i As Integer = 0 To parameters.Length - 1
            script &= JsonConvert.SerializeObject(parameters(i))
            If i < parameters.Length - 1 Then
                script &= ","
            End If
        Next
        script &= ")"
        ' The result is the script's return value as JSON text. CoreWebView2 is Nothing until the
        ' control has initialized, so calls made earlier throw.
        Return Await WebBrowser1.CoreWebView2.ExecuteScriptAsync(script)
    End Function
#End Region

    Private Enum DVASPECT
        DVASPECT_CONTENT = 1
        DVASPECT_THUMBNAIL = 2
        DVASPECT_ICON = 4
        DVASPECT_DOCPRINT = 8
    End Enum

    Public Enum KeisokuMode
        mm_None = 0
        mm_KyoriKeisoku = 1
        mm_MensekiKeisoku = 2
    End Enum

    Public Delegate Function ProgressCountDelegate(ByVal nNum As Integer) As Integer
    Public Delegate Function ProgressCountJpegDelegate(ByVal nNum As Integer, ByVal nDenom As Integer, ByVal lData As Integer) As Integer
End Class


#Region "Googleマップ連動"
''' <summary>
''' COM visibility with an AutoDual class interface exposes these public methods so the page script
''' can call back into the application.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True), System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Public Class ExternalGMapObj
    'Google Map APIから操作
    Public Sub setHTMLElement(ByVal element As String)

    End Sub

    ''' <summary>
    ''' Unlike informMapTypeId, this also asks the form to refresh after storing the shared map
    ''' type.
    ''' </summary>
    Public Sub MapTypeChanged(ByVal MapType As String)
        m_MapType = MapType
        frmGoogleMap.RefreshGoogle_MapOnFileNameBackColorTransparent()
    End Sub

    Public Sub ScaleChanged(ByVal Scale As Integer)
        frmGoogleMap.emMapScale = Scale
    End Sub

    ''' <summary>
    ''' Num 0 means no selection and clears the address box. A nonzero Num always requests an
    ''' address, but the thumbnail refresh runs only for 1 through GetUbound(GPSIdo).
    ''' </summary>
    Public Sub informSelectedMarker(ByVal Num As Integer)
        If Num >= 1 And Num <= GetUbound(GPSIdo) Then
            frmGoogleMap.RefreshSelectedThumbNailFromGoogle_Map(Num)
        End If

        If Num <> 0 Then
            frmGoogleMap.GetSelectedMarkerAddress(Num)
        Else
            frmGoogleMap.txtAddress.Text = String.Empty
        End If

    End Sub

    Public Sub informAddress(ByVal address As String)
        frmGoogleMap.txtAddress.Text = address
    End Sub

    Public Sub informCenterIDOKEIDO(ByVal tmpIDO As Double, ByVal tmpKEIDO As Double)
        frmGoogleMap.emMapCenterIDO = tmpIDO
        frmGoogleMap.emMapCenterKEIDO = tmpKEIDO
    End Sub

    Public Sub informMapTypeId(ByVal maptype As String)
        m_MapType = maptype
    End Sub

    Public Sub measureEnd()
        frmGoogleMap.measureEnd()
    End Sub
End Class
#End Region
Public Class PictureBoxInPutKey
    Inherits PictureBox
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Returning True marks Up and Down as handled, so they change the selected picture instead
        ' of moving focus. All other keys get normal dialog-key processing.
        Select Case keyData
            Case Keys.Up
                frmGoogleMap.SelectedPicChange(keyData)
                Return True
            Case Keys.Down
                frmGoogleMap.SelectedPicChange(keyData)
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
    End Function
End Class
