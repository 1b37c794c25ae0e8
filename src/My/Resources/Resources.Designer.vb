Option Strict On
Option Explicit On

Imports System


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Sky_eye.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1455615819_Check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1455615819_Check", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1455616245_button_cancel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1455616245_button_cancel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property aaearth1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("aaearth1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property blue_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("blue_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Cancel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cancel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property cross32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("cross32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property crossline() As String
            Get
                Return ResourceManager.GetString("crossline", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property crosslineOpenLayers() As String
            Get
                Return ResourceManager.GetString("crosslineOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property DragDropMove() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DragDropMove", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property DRAGMOVE() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DRAGMOVE", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property EndFolder() As String
            Get
                Return ResourceManager.GetString("EndFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property EndFolder1() As String
            Get
                Return ResourceManager.GetString("EndFolder1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property google_map() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("google_map", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property googleearth() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("googleearth", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property googlemap() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("googlemap", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property gps() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("gps", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSEndTrack() As String
            Get
                Return ResourceManager.GetString("GPSEndTrack", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSGPXCommonEndOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPSGPXCommonEndOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSGPXCommonTextOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPSGPXCommonTextOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayCircleEnd() As String
            Get
                Return ResourceManager.GetString("GPSOverlayCircleEnd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayCircleKEIDOIDO() As String
            Get
                Return ResourceManager.GetString("GPSOverlayCircleKEIDOIDO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayCirclePoint() As String
            Get
                Return ResourceManager.GetString("GPSOverlayCirclePoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayCirclePreText() As String
            Get
                Return ResourceManager.GetString("GPSOverlayCirclePreText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayEnd() As String
            Get
                Return ResourceManager.GetString("GPSOverlayEnd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayKEIDOIDO() As String
            Get
                Return ResourceManager.GetString("GPSOverlayKEIDOIDO", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayPreText() As String
            Get
                Return ResourceManager.GetString("GPSOverlayPreText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSOverlayPreTextOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPSOverlayPreTextOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPSTrack() As String
            Get
                Return ResourceManager.GetString("GPSTrack", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXCirclePoint() As String
            Get
                Return ResourceManager.GetString("GPXCirclePoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXCirclePointEnd() As String
            Get
                Return ResourceManager.GetString("GPXCirclePointEnd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXEndTrack() As String
            Get
                Return ResourceManager.GetString("GPXEndTrack", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXEndTrackOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXEndTrackOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXGPSLineBringToFrontOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXGPSLineBringToFrontOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXPreTrackOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXPreTrackOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXStartPoint() As String
            Get
                Return ResourceManager.GetString("GPXStartPoint", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXStartPointOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXStartPointOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXTrack() As String
            Get
                Return ResourceManager.GetString("GPXTrack", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXTrackOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXTrackOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointCommon() As String
            Get
                Return ResourceManager.GetString("GPXWayPointCommon", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointCommonOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXWayPointCommonOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointLabel() As String
            Get
                Return ResourceManager.GetString("GPXWayPointLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointLabelBackColorOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXWayPointLabelBackColorOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointLabelOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXWayPointLabelOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointLabelTextOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXWayPointLabelTextOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointMarker() As String
            Get
                Return ResourceManager.GetString("GPXWayPointMarker", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPXWayPointMarkerOpenLayers() As String
            Get
                Return ResourceManager.GetString("GPXWayPointMarkerOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property green_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("green_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Icon() As String
            Get
                Return ResourceManager.GetString("Icon", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property icon_162450_256() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_162450_256", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property image32x32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("image32x32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property infowindow() As String
            Get
                Return ResourceManager.GetString("infowindow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property infowindowOpenLayers() As String
            Get
                Return ResourceManager.GetString("infowindowOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property KeisokuPreText() As String
            Get
                Return ResourceManager.GetString("KeisokuPreText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property KyoriEndText() As String
            Get
                Return ResourceManager.GetString("KyoriEndText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property KyoriKeisoku() As String
            Get
                Return ResourceManager.GetString("KyoriKeisoku", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property labelbackcolor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("labelbackcolor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ltblue_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ltblue_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapEndText() As String
            Get
                Return ResourceManager.GetString("mapEndText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapEndTextEx() As String
            Get
                Return ResourceManager.GetString("mapEndTextEx", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapEndTextExOpenLayers() As String
            Get
                Return ResourceManager.GetString("mapEndTextExOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapEndTextOpenLayers() As String
            Get
                Return ResourceManager.GetString("mapEndTextOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapMarker() As String
            Get
                Return ResourceManager.GetString("mapMarker", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_green_H08mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_green_H08mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_green_H10mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_green_H10mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property mapmarker_green_H12mm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_green_H12mm", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_green_H12mm1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_green_H12mm1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_green_H7mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_green_H7mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_red_H08mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_red_H08mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_red_H10mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_red_H10mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property mapmarker_red_H12mm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_red_H12mm", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_red_H12mm1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_red_H12mm1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property mapmarker_red_H7mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mapmarker_red_H7mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapMarkerOpenLayers() As String
            Get
                Return ResourceManager.GetString("mapMarkerOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapPreText() As String
            Get
                Return ResourceManager.GetString("mapPreText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapPreTextOpenLayers() As String
            Get
                Return ResourceManager.GetString("mapPreTextOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapSpinMarker() As String
            Get
                Return ResourceManager.GetString("mapSpinMarker", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapSpinMarkerEx() As String
            Get
                Return ResourceManager.GetString("mapSpinMarkerEx", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapSpinMarkerOpenLayers() As String
            Get
                Return ResourceManager.GetString("mapSpinMarkerOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property mapSpinMarkersExOpenLayers() As String
            Get
                Return ResourceManager.GetString("mapSpinMarkersExOpenLayers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MarkerWithLabel() As String
            Get
                Return ResourceManager.GetString("MarkerWithLabel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MensekiEndText() As String
            Get
                Return ResourceManager.GetString("MensekiEndText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MensekiKeisoku() As String
            Get
                Return ResourceManager.GetString("MensekiKeisoku", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property OK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property orange_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("orange_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property OrgJPG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OrgJPG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pink_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pink_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PlaceMark() As String
            Get
                Return ResourceManager.GetString("PlaceMark", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property polygonzo() As String
            Get
                Return ResourceManager.GetString("polygonzo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PreFolder() As String
            Get
                Return ResourceManager.GetString("PreFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PreText() As String
            Get
                Return ResourceManager.GetString("PreText", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property purple_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("purple_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property red_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("red_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property sample1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("sample1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property skyeye1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("skyeye1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property skyeye21() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("skyeye21", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property skyeye4() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("skyeye4", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TextFile() As String
            Get
                Return ResourceManager.GetString("TextFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yellow_dot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yellow_dot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property アルバム印刷() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("アルバム印刷", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property ウインドウの最小化() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ウインドウの最小化", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property ウインドウの最小化2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ウインドウの最小化2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property ウインドウを元のサイズに戻す() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ウインドウを元のサイズに戻す", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property お気に入り() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("お気に入り", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 前のページを表示1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("前のページを表示1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 地理院地図アイコン() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("地理院地図アイコン", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 撮影方向063_63輪郭入り選択写真用() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("撮影方向063_63輪郭入り選択写真用", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 撮影方向063_63輪郭入り選択写真用1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("撮影方向063_63輪郭入り選択写真用1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 撮影方向63_63_輪郭入り_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("撮影方向63_63_輪郭入り_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 撮影方向63_63_輪郭入り_1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("撮影方向63_63_輪郭入り_1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 撮影方向63_63_輪郭入り_11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("撮影方向63_63_輪郭入り_11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 最初のページを表示1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("最初のページを表示1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 最後のページを表示1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("最後のページを表示1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 次のページを表示1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("次のページを表示1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property 点() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("点", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 画像_中_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("画像_中_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 画像_大_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("画像_大_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 画像_小_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("画像_小_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
