' THROW-AWAY SCAFFOLD: to be replaced by real code
Namespace Global.PortableDeviceApiLib
    Public Structure _tagpropertykey
        Public fmtid As Guid
        Public pid As UInteger
    End Structure
    Public Structure tag_inner_PROPVARIANT
    End Structure
    Public Interface IStream
    End Interface
    Public Interface IPortableDeviceValues
        Sub GetStringValue(ByRef key As _tagpropertykey, ByRef pValue As String)
        Sub SetStringValue(ByRef key As _tagpropertykey, ByVal Value As String)
        Sub GetValue(ByRef key As _tagpropertykey, ByRef pValue As tag_inner_PROPVARIANT)
        Sub GetGuidValue(ByRef key As _tagpropertykey, ByRef pValue As Guid)
    End Interface
    Public Interface IPortableDeviceKeyCollection
    End Interface
    Public Interface IPortableDevicePropVariantCollection
        Sub Add(ByRef pValue As tag_inner_PROPVARIANT)
    End Interface
    Public Interface IEnumPortableDeviceObjectIDs
        Sub [Next](ByVal cObjects As UInteger, ByRef pObjIDs As String, ByRef pcFetched As UInteger)
    End Interface
    Public Interface IPortableDeviceProperties
        Sub GetSupportedProperties(ByVal pszObjectID As String, ByRef ppKeys As IPortableDeviceKeyCollection)
        Sub GetValues(ByVal pszObjectID As String, ByVal pKeys As IPortableDeviceKeyCollection, ByRef ppValues As IPortableDeviceValues)
    End Interface
    Public Interface IPortableDeviceResources
        Sub GetStream(ByVal pszObjectID As String, ByRef key As _tagpropertykey, ByVal dwMode As UInteger, ByRef pdwOptimalBufferSize As UInteger, ByRef ppStream As IStream)
    End Interface
    Public Interface IPortableDeviceContent
        Sub Properties(ByRef ppProperties As IPortableDeviceProperties)
        Sub EnumObjects(ByVal dwFlags As UInteger, ByVal pszParentObjectID As String, ByVal pFilter As IPortableDeviceValues, ByRef ppenum As IEnumPortableDeviceObjectIDs)
        Sub Delete(ByVal dwOptions As UInteger, ByVal pObjectIDs As IPortableDevicePropVariantCollection, ByRef ppResults As IPortableDevicePropVariantCollection)
        Sub Transfer(ByRef ppResources As IPortableDeviceResources)
    End Interface
    Public Class PortableDevice
        Inherits PortableDeviceClass
    End Class
    Public Class PortableDeviceClass
        Public Sub Open(ByVal pszPnPDeviceID As String, ByVal pClientInfo As IPortableDeviceValues)
        End Sub
        Public Sub Content(ByRef ppContent As IPortableDeviceContent)
        End Sub
    End Class
    Public Interface PortableDeviceManager
        Sub RefreshDeviceList()
        Sub GetDevices(ByVal pPnPDeviceIDs As String(), ByRef pcPnPDeviceIDs As UInteger)
    End Interface
    Public Class PortableDeviceManagerClass
        Public Sub RefreshDeviceList()
        End Sub
        Public Sub GetDevices(ByVal pPnPDeviceIDs As String(), ByRef pcPnPDeviceIDs As UInteger)
        End Sub
    End Class
End Namespace
Namespace Global.PortableDeviceTypesLib
    Public Class PortableDeviceValuesClass
        Public Sub GetStringValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByRef pValue As String)
        End Sub
        Public Sub SetStringValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByVal Value As String)
        End Sub
        Public Sub GetValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByRef pValue As PortableDeviceApiLib.tag_inner_PROPVARIANT)
        End Sub
        Public Sub GetGuidValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByRef pValue As Guid)
        End Sub
    End Class
    Public Class PortableDevicePropVariantCollectionClass
        Public Sub Add(ByRef pValue As PortableDeviceApiLib.tag_inner_PROPVARIANT)
        End Sub
    End Class
End Namespace
Namespace Global.Shell32
    Public Interface FolderItems
    End Interface
    Public Interface Folder
        Property Items As FolderItems
    End Interface
End Namespace
Namespace Global.stdole
    Public Interface IPictureDisp
        Property Handle As Integer
    End Interface
End Namespace
Namespace Global.XlsxReport
    Public Enum xlsx_version
        xlsx_version2007
    End Enum
    Public Enum xlsx_orientation
        xlPortrait
    End Enum
    Public Enum xlsx_paperSize
        xlPaperA4
    End Enum
    Public Enum XLSX_SCALEMODE
        xlScaleModeMin
    End Enum
End Namespace
Namespace Global.AxXlsxReport
    Public Class XlsxStart
        Public Sub Create(ByVal v As XlsxReport.xlsx_version)
        End Sub
    End Class
    Public Class XlsxPageAttr
        Public Sub Size(ByVal orientation As XlsxReport.xlsx_orientation, Optional ByVal a As Object = Nothing, Optional ByVal paper As XlsxReport.xlsx_paperSize = 0)
        End Sub
        Public Sub Margin(ByVal t As Double, ByVal b As Double, ByVal l As Double, ByVal r As Double, ByVal h As Double, ByVal f As Double)
        End Sub
    End Class
    Public Class XlsxPage
        Public Property Attr As XlsxPageAttr
        Public Property TotalCount As Integer
        Public Sub Begin(ByVal sheet As String, ByVal name As String)
        End Sub
        Public Sub [End]()
        End Sub
        Public Sub Start(ByVal a As Integer, ByVal b As Integer)
        End Sub
        Public Sub [Next](ByVal b As Boolean)
        End Sub
    End Class
    Public Class XlsxOption
        Public Property ScaleMode As XlsxReport.XLSX_SCALEMODE
        Public Property ViewCaption As String
        Public Property ViewSaveButtonHide As Boolean
        Public Property DspMarginArea As Boolean
        Public Property ProgressDialog As Boolean
        Public Property ViewProgressCount As Integer
        Public Property OverFit As Boolean
        Public Property ViewPage As Integer
        Public Property ViewZoom As Integer
        Public Function SetPrinter(ByVal showDialog As Boolean, ByRef printerName As String) As Boolean
        End Function
    End Class
    Public Class XlsxCellAttr
        Public Property Joint As Boolean
    End Class
    Public Class XlsxCanvas
        Public Sub Draw(ByVal pic As stdole.IPictureDisp, ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
        End Sub
    End Class
    Public Class XlsxPos
        Public Property ColWidth As Double
        Public Property RowHeight As Double
        Public Property Attr As XlsxCellAttr
        Public Property Canvas As XlsxCanvas
    End Class
    Public Class XlsxOut
        Public Sub DoPrint(ByVal title As String, Optional ByVal range As String = Nothing)
        End Sub
        Public Sub PreView()
        End Sub
    End Class
    Public Class XlsxPrinter
        Public Property PrinterName As String
    End Class
    Public Class AxXlsxReport
        Inherits Control
        Public Property OcxState As Object
        Public Sub New()
        End Sub
        Public Property Start As XlsxStart
        Public Property Page As XlsxPage
        Public Property [Option] As XlsxOption
        Public Property Out As XlsxOut
        Public Property Printer As XlsxPrinter
        Public Property ErrorMessage As String
        Public Function Pos(ByVal c1 As Integer, ByVal r1 As Integer, ByVal c2 As Integer, ByVal r2 As Integer) As XlsxPos
        End Function
    End Class
End Namespace
Namespace Global.mshtml
    Public Interface HTMLImg
        Property nameProp As String
        Property href As String
        Property mimeType As String
        Property alt As String
    End Interface
End Namespace
Namespace Global.Microsoft.Web.WebView2.Core
    Public Class CoreWebView2InitializationCompletedEventArgs
        Inherits EventArgs
        Public Property IsSuccess As Boolean
        Public Property InitializationException As Exception
    End Class
    Public Class CoreWebView2ScriptDialogOpeningEventArgs
        Inherits EventArgs
        Public Property Message As String
        Public Sub Accept()
        End Sub
    End Class
    Public Class CoreWebView2WebMessageReceivedEventArgs
        Inherits EventArgs
        Public Function TryGetWebMessageAsString() As String
            Return Nothing
        End Function
        Public Property WebMessageAsJson As String
    End Class
    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Public Property IsSuccess As Boolean
    End Class
    Public Class CoreWebView2Settings
        Public Property IsZoomControlEnabled As Boolean
        Public Property AreDefaultContextMenusEnabled As Boolean
        Public Property AreDevToolsEnabled As Boolean
        Public Property IsStatusBarEnabled As Boolean
        Public Property AreDefaultScriptDialogsEnabled As Boolean
        Public Property IsWebMessageEnabled As Boolean
        Public Property IsScriptEnabled As Boolean
    End Class
    Public Class CoreWebView2Environment
        Public Shared Function CreateAsync(a As String, b As String, c As Object) As Task(Of CoreWebView2Environment)
            Return Task.FromResult(New CoreWebView2Environment)
        End Function
    End Class
    Public Class CoreWebView2
        Public Property Settings As New CoreWebView2Settings
        Public Event ScriptDialogOpening As EventHandler(Of CoreWebView2ScriptDialogOpeningEventArgs)
        Public Event WebMessageReceived As EventHandler(Of CoreWebView2WebMessageReceivedEventArgs)
        Public Sub Navigate(u As String)
        End Sub
        Public Sub AddHostObjectToScript(n As String, o As Object)
        End Sub
        Public Function ExecuteScriptAsync(s As String) As Task(Of String)
            Return Task.FromResult("null")
        End Function
        Public Function CallDevToolsProtocolMethodAsync(m As String, p As String) As Task(Of String)
            Return Task.FromResult("null")
        End Function
    End Class
End Namespace
Namespace Global.Microsoft.Web.WebView2.WinForms
    Public Class WebView2
        Inherits Control
        Public Property CoreWebView2 As Microsoft.Web.WebView2.Core.CoreWebView2
        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As Object
        Public Property DefaultBackgroundColor As Color
        Public Property ZoomFactor As Double
        Public Event CoreWebView2InitializationCompleted As EventHandler(Of Microsoft.Web.WebView2.Core.CoreWebView2InitializationCompletedEventArgs)
        Public Event NavigationCompleted As EventHandler(Of Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs)
        Public Function EnsureCoreWebView2Async(e As Microsoft.Web.WebView2.Core.CoreWebView2Environment) As Task
            Return Task.CompletedTask
        End Function
        Public Function ExecuteScriptAsync(s As String) As Task(Of String)
            Return Task.FromResult("null")
        End Function
    End Class
End Namespace
