' Stand-in for the Windows Portable Devices API (the COM libraries PortableDeviceApiLib and
' PortableDeviceTypesLib) that mWPD and frmMain use for cameras and phones. It presents as devices
' the folders under the folder named by the environment variable SKYEYE_WPD_ROOT: each sub-folder
' is one device, and its sub-folders and files are the device's objects, with the WPD property keys
' the program reads (object ID, parent, name, original file name, content type, size, dates). The
' device object is "DEVICE"; the others have their path under the device folder as ID ("/DCIM/a.jpg").
' Device IDs look like \\?\skyeye-wpd#<folder name>#{6ac27878-a6fa-4155-ba85-f98f491d4f33}.

Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.PortableDeviceApiLib

    Public Structure _tagpropertykey
        Public fmtid As Guid
        Public pid As UInteger
    End Structure

    Public Structure tag_inner_PROPVARIANT
        Friend Value As Object
    End Structure

    Public Interface IStream
        Inherits ComTypes.IStream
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

    Public Interface PortableDeviceManager
        Sub RefreshDeviceList()
        Sub GetDevices(ByVal pPnPDeviceIDs As String(), ByRef pcPnPDeviceIDs As UInteger)
    End Interface

    Public Class PortableDeviceManagerClass
        Implements PortableDeviceManager

        Private m_DeviceIDs As String() = DeviceFolders.DeviceIDs()

        Public Sub RefreshDeviceList() Implements PortableDeviceManager.RefreshDeviceList
            m_DeviceIDs = DeviceFolders.DeviceIDs()
        End Sub

        ' With no array, only the count is given back.
        Public Sub GetDevices(ByVal pPnPDeviceIDs As String(), ByRef pcPnPDeviceIDs As UInteger) Implements PortableDeviceManager.GetDevices
            If pPnPDeviceIDs Is Nothing Then
                pcPnPDeviceIDs = CUInt(m_DeviceIDs.Length)
                Exit Sub
            End If
            Dim n = Math.Min(pPnPDeviceIDs.Length, m_DeviceIDs.Length)
            Array.Copy(m_DeviceIDs, pPnPDeviceIDs, n)
            pcPnPDeviceIDs = CUInt(n)
        End Sub
    End Class

    Public Class PortableDeviceClass
        Private m_Folder As String

        Public Sub Open(ByVal pszPnPDeviceID As String, ByVal pClientInfo As IPortableDeviceValues)
            m_Folder = DeviceFolders.FolderOf(pszPnPDeviceID)
            If m_Folder Is Nothing Then Throw New COMException("The device is not connected.", DeviceFolders.E_NOT_FOUND)
        End Sub

        Public Sub Content(ByRef ppContent As IPortableDeviceContent)
            If m_Folder Is Nothing Then Throw New COMException("The device is not open.", DeviceFolders.E_NOT_FOUND)
            ppContent = New DeviceContent(m_Folder)
        End Sub

        Public Sub Close()
            m_Folder = Nothing
        End Sub
    End Class

    Public Class PortableDevice
        Inherits PortableDeviceClass
    End Class

    ' The folders that stand for the devices, and the objects in them.
    Friend Module DeviceFolders
        Public Const E_NOT_FOUND As Integer = &H80070490
        Public Const WPD_OBJECT_ID As UInteger = 2, WPD_OBJECT_PARENT_ID As UInteger = 3, WPD_OBJECT_NAME As UInteger = 4
        Public Const WPD_OBJECT_CONTENT_TYPE As UInteger = 7, WPD_OBJECT_SIZE As UInteger = 11, WPD_OBJECT_ORIGINAL_FILE_NAME As UInteger = 12
        Public Const WPD_OBJECT_DATE_CREATED As UInteger = 18, WPD_OBJECT_DATE_MODIFIED As UInteger = 19
        Private Const IDSuffix As String = "#{6ac27878-a6fa-4155-ba85-f98f491d4f33}"
        Private Const IDPrefix As String = "\\?\skyeye-wpd#"
        Public ReadOnly PropertyKeyFmtid As New Guid("EF6B490D-5CD8-437A-AFFC-DA8B60EE4A3C")
        Public ReadOnly ContentTypeFolder As New Guid("27E2E392-A111-48E0-AB0C-E17705A05F85")
        Public ReadOnly ContentTypeFunctionalObject As New Guid("99ED0160-17FF-4C44-9D98-1D7A6F941921")
        Public ReadOnly ContentTypeImage As New Guid("EF2107D5-A52A-4243-A26B-62D4176D7603")
        Public ReadOnly ContentTypeUnspecified As New Guid("28D8D31E-249C-454E-AABC-34883168E634")

        Private Function RootFolder() As String
            Dim root = Environment.GetEnvironmentVariable("SKYEYE_WPD_ROOT")
            Return If(String.IsNullOrEmpty(root) OrElse Not Directory.Exists(root), Nothing, root)
        End Function

        Public Function DeviceIDs() As String()
            Dim root = RootFolder()
            If root Is Nothing Then Return New String() {}
            Return Directory.GetDirectories(root).OrderBy(Function(d) d, StringComparer.Ordinal).
                Select(Function(d) IDPrefix & Path.GetFileName(d) & IDSuffix).ToArray()
        End Function

        Public Function FolderOf(deviceID As String) As String
            Dim root = RootFolder()
            If root Is Nothing OrElse deviceID Is Nothing OrElse Not deviceID.StartsWith(IDPrefix) OrElse Not deviceID.EndsWith(IDSuffix) Then Return Nothing
            Dim folder = Path.Combine(root, deviceID.Substring(IDPrefix.Length, deviceID.Length - IDPrefix.Length - IDSuffix.Length))
            Return If(Directory.Exists(folder), folder, Nothing)
        End Function

        ' The file or folder of an object ID, which must lie inside the device folder.
        Public Function PathOf(deviceFolder As String, objectID As String) As String
            If objectID = "DEVICE" Then Return deviceFolder
            If String.IsNullOrEmpty(objectID) OrElse Not objectID.StartsWith("/") Then Throw New COMException("No such object.", E_NOT_FOUND)
            Dim full = Path.GetFullPath(deviceFolder & objectID.Replace("/"c, Path.DirectorySeparatorChar))
            If Not full.StartsWith(Path.GetFullPath(deviceFolder) & Path.DirectorySeparatorChar) OrElse
                Not (File.Exists(full) OrElse Directory.Exists(full)) Then Throw New COMException("No such object.", E_NOT_FOUND)
            Return full
        End Function

        Public Function IDOf(deviceFolder As String, fullPath As String) As String
            If fullPath = deviceFolder Then Return "DEVICE"
            Return fullPath.Substring(deviceFolder.Length).Replace(Path.DirectorySeparatorChar, "/"c)
        End Function
    End Module

    Friend Class DeviceContent
        Implements IPortableDeviceContent

        Private ReadOnly m_Folder As String

        Public Sub New(folder As String)
            m_Folder = folder
        End Sub

        Public Sub Properties(ByRef ppProperties As IPortableDeviceProperties) Implements IPortableDeviceContent.Properties
            ppProperties = New DeviceProperties(m_Folder)
        End Sub

        ' The direct children of an object: folders first, then files, each by name.
        Public Sub EnumObjects(ByVal dwFlags As UInteger, ByVal pszParentObjectID As String, ByVal pFilter As IPortableDeviceValues, ByRef ppenum As IEnumPortableDeviceObjectIDs) Implements IPortableDeviceContent.EnumObjects
            Dim parent = DeviceFolders.PathOf(m_Folder, pszParentObjectID)
            Dim children As New List(Of String)
            If Directory.Exists(parent) Then
                children.AddRange(Directory.GetDirectories(parent).OrderBy(Function(p) p, StringComparer.OrdinalIgnoreCase))
                children.AddRange(Directory.GetFiles(parent).OrderBy(Function(p) p, StringComparer.OrdinalIgnoreCase))
            End If
            ppenum = New ObjectIDEnumerator(children.Select(Function(p) DeviceFolders.IDOf(m_Folder, p)))
        End Sub

        ' Deletes each object given; a folder only when it is empty, as without the recursive option.
        Public Sub Delete(ByVal dwOptions As UInteger, ByVal pObjectIDs As IPortableDevicePropVariantCollection, ByRef ppResults As IPortableDevicePropVariantCollection) Implements IPortableDeviceContent.Delete
            ' dwOptions is ignored, so asking for recursive deletion still fails on a folder that
            ' is not empty. ppResults is never set, and the first ID that cannot be deleted throws
            ' and ends the loop, whereas the real Delete goes on and reports a result for each
            ' object.
            For Each id In CType(pObjectIDs, PortableDeviceTypesLib.PortableDevicePropVariantCollectionClass).Values
                Dim target = DeviceFolders.PathOf(m_Folder, CStr(id.Value))
                If Directory.Exists(target) Then Directory.Delete(target, False) Else File.Delete(target)
            Next
        End Sub

        Public Sub Transfer(ByRef ppResources As IPortableDeviceResources) Implements IPortableDeviceContent.Transfer
            ppResources = New DeviceResources(m_Folder)
        End Sub
    End Class

    Friend Class ObjectIDEnumerator
        Implements IEnumPortableDeviceObjectIDs

        Private ReadOnly m_IDs As IEnumerator(Of String)

        Public Sub New(ids As IEnumerable(Of String))
            m_IDs = ids.ToList().GetEnumerator()
        End Sub

        ''' <summary>
        ''' This gives out at most one ID per call, whatever cObjects asks for, whereas the real
        ''' enumerator fetches up to cObjects IDs at once.
        ''' </summary>
        Public Sub [Next](ByVal cObjects As UInteger, ByRef pObjIDs As String, ByRef pcFetched As UInteger) Implements IEnumPortableDeviceObjectIDs.Next
            If cObjects > 0 AndAlso m_IDs.MoveNext() Then
                pObjIDs = m_IDs.Current
                pcFetched = 1
            Else
                pcFetched = 0
            End If
        End Sub
    End Class

    Friend Class DeviceProperties
        Implements IPortableDeviceProperties

        Private ReadOnly m_Folder As String

        Public Sub New(folder As String)
            m_Folder = folder
        End Sub

        Public Sub GetSupportedProperties(ByVal pszObjectID As String, ByRef ppKeys As IPortableDeviceKeyCollection) Implements IPortableDeviceProperties.GetSupportedProperties
            DeviceFolders.PathOf(m_Folder, pszObjectID)
            ' This hands back an empty key collection, whereas the real method lists the keys the
            ' object supports.
            ppKeys = New PortableDeviceTypesLib.PortableDeviceKeyCollectionClass
        End Sub

        Public Sub GetValues(ByVal pszObjectID As String, ByVal pKeys As IPortableDeviceKeyCollection, ByRef ppValues As IPortableDeviceValues) Implements IPortableDeviceProperties.GetValues
            Dim target = DeviceFolders.PathOf(m_Folder, pszObjectID)
            ' pKeys is ignored, so the same fixed set of keys is filled whatever was asked for,
            ' whereas the real GetValues returns the requested keys.
            Dim values As New PortableDeviceTypesLib.PortableDeviceValuesClass
            Dim isDevice = pszObjectID = "DEVICE"
            Dim isFolder = Directory.Exists(target)
            values.SetValue(DeviceFolders.WPD_OBJECT_ID, pszObjectID)
            values.SetValue(DeviceFolders.WPD_OBJECT_PARENT_ID, If(isDevice, String.Empty, DeviceFolders.IDOf(m_Folder, Path.GetDirectoryName(target))))
            values.SetValue(DeviceFolders.WPD_OBJECT_NAME, Path.GetFileName(target))
            If isDevice Then
                values.SetValue(DeviceFolders.WPD_OBJECT_CONTENT_TYPE, DeviceFolders.ContentTypeFunctionalObject)
            ElseIf isFolder Then
                values.SetValue(DeviceFolders.WPD_OBJECT_CONTENT_TYPE, DeviceFolders.ContentTypeFolder)
            Else
                Dim ext = Path.GetExtension(target).ToUpperInvariant()
                Dim isImage = {".JPG", ".JPEG", ".HEIC", ".HEIF", ".PNG", ".TIF", ".TIFF", ".BMP", ".GIF", ".WEBP"}.Contains(ext)
                values.SetValue(DeviceFolders.WPD_OBJECT_CONTENT_TYPE, If(isImage, DeviceFolders.ContentTypeImage, DeviceFolders.ContentTypeUnspecified))
                values.SetValue(DeviceFolders.WPD_OBJECT_ORIGINAL_FILE_NAME, Path.GetFileName(target))
                values.SetValue(DeviceFolders.WPD_OBJECT_SIZE, CULng(New FileInfo(target).Length))
            End If
            values.SetValue(DeviceFolders.WPD_OBJECT_DATE_CREATED, File.GetCreationTime(target))
            values.SetValue(DeviceFolders.WPD_OBJECT_DATE_MODIFIED, File.GetLastWriteTime(target))
            ppValues = values
        End Sub
    End Class

    Friend Class DeviceResources
        Implements IPortableDeviceResources

        Private ReadOnly m_Folder As String

        Public Sub New(folder As String)
            m_Folder = folder
        End Sub

        ' The default resource of a file object is its content, read only.
        Public Sub GetStream(ByVal pszObjectID As String, ByRef key As _tagpropertykey, ByVal dwMode As UInteger, ByRef pdwOptimalBufferSize As UInteger, ByRef ppStream As IStream) Implements IPortableDeviceResources.GetStream
            Dim target = DeviceFolders.PathOf(m_Folder, pszObjectID)
            If Not File.Exists(target) Then Throw New COMException("The object has no content.", DeviceFolders.E_NOT_FOUND)
            ' key and dwMode are ignored, so the file content is always opened for reading, and
            ' the optimal buffer size is a fixed 32768 rather than a size the device reports.
            ppStream = New DeviceStream(File.OpenRead(target))
            pdwOptimalBufferSize = 32768
        End Sub
    End Class

    ' The content of one object as an OLE stream; the file is closed once it has been read to its end.
    Friend Class DeviceStream
        Implements IStream

        Private ReadOnly m_Stream As FileStream

        Public Sub New(stream As FileStream)
            m_Stream = stream
        End Sub

        Public Sub Read(pv() As Byte, cb As Integer, pcbRead As IntPtr) Implements ComTypes.IStream.Read
            Dim n = m_Stream.Read(pv, 0, Math.Min(cb, pv.Length))
            ' Once the stream is disposed, a later Read or Seek throws ObjectDisposedException,
            ' whereas a COM stream keeps answering until it is released.
            If n = 0 Then m_Stream.Dispose()
            If pcbRead <> IntPtr.Zero Then Marshal.WriteInt32(pcbRead, n)
        End Sub

        Public Sub Seek(dlibMove As Long, dwOrigin As Integer, plibNewPosition As IntPtr) Implements ComTypes.IStream.Seek
            Dim pos = m_Stream.Seek(dlibMove, CType(dwOrigin, SeekOrigin))
            If plibNewPosition <> IntPtr.Zero Then Marshal.WriteInt64(plibNewPosition, pos)
        End Sub

        Public Sub Stat(ByRef pstatstg As ComTypes.STATSTG, grfStatFlag As Integer) Implements ComTypes.IStream.Stat
            ' grfStatFlag is ignored and only the size and type are filled, so the name, dates and
            ' other fields stay empty.
            pstatstg = New ComTypes.STATSTG With {.cbSize = m_Stream.Length, .type = 2}
        End Sub

        Public Sub Write(pv() As Byte, cb As Integer, pcbWritten As IntPtr) Implements ComTypes.IStream.Write
            Throw New COMException("The stream is read only.", &H80030005)
        End Sub

        Public Sub Clone(ByRef ppstm As ComTypes.IStream) Implements ComTypes.IStream.Clone
            Throw New NotSupportedException()
        End Sub

        Public Sub Commit(grfCommitFlags As Integer) Implements ComTypes.IStream.Commit
        End Sub

        Public Sub CopyTo(pstm As ComTypes.IStream, cb As Long, pcbRead As IntPtr, pcbWritten As IntPtr) Implements ComTypes.IStream.CopyTo
            Throw New NotSupportedException()
        End Sub

        Public Sub LockRegion(libOffset As Long, cb As Long, dwLockType As Integer) Implements ComTypes.IStream.LockRegion
            Throw New NotSupportedException()
        End Sub

        Public Sub Revert() Implements ComTypes.IStream.Revert
        End Sub

        Public Sub SetSize(libNewSize As Long) Implements ComTypes.IStream.SetSize
            Throw New NotSupportedException()
        End Sub

        Public Sub UnlockRegion(libOffset As Long, cb As Long, dwLockType As Integer) Implements ComTypes.IStream.UnlockRegion
            Throw New NotSupportedException()
        End Sub
    End Class

End Namespace

Namespace Global.PortableDeviceTypesLib

    ' A set of property values keyed by property key.
    Public Class PortableDeviceValuesClass
        Implements PortableDeviceApiLib.IPortableDeviceValues

        Private ReadOnly m_Values As New Dictionary(Of String, Object)

        Private Shared Function KeyOf(key As PortableDeviceApiLib._tagpropertykey) As String
            Return key.fmtid.ToString() & "/" & key.pid
        End Function

        Friend Sub SetValue(pid As UInteger, value As Object)
            m_Values(KeyOf(New PortableDeviceApiLib._tagpropertykey With {.fmtid = PortableDeviceApiLib.DeviceFolders.PropertyKeyFmtid, .pid = pid})) = value
        End Sub

        Private Function Lookup(key As PortableDeviceApiLib._tagpropertykey) As Object
            Dim value As Object = Nothing
            If Not m_Values.TryGetValue(KeyOf(key), value) Then Throw New COMException("Element not found.", PortableDeviceApiLib.DeviceFolders.E_NOT_FOUND)
            Return value
        End Function

        Public Sub GetStringValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByRef pValue As String) Implements PortableDeviceApiLib.IPortableDeviceValues.GetStringValue
            pValue = CStr(Lookup(key))
        End Sub

        Public Sub SetStringValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByVal Value As String) Implements PortableDeviceApiLib.IPortableDeviceValues.SetStringValue
            m_Values(KeyOf(key)) = Value
        End Sub

        Public Sub GetValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByRef pValue As PortableDeviceApiLib.tag_inner_PROPVARIANT) Implements PortableDeviceApiLib.IPortableDeviceValues.GetValue
            pValue = New PortableDeviceApiLib.tag_inner_PROPVARIANT With {.Value = Lookup(key)}
        End Sub

        Public Sub GetGuidValue(ByRef key As PortableDeviceApiLib._tagpropertykey, ByRef pValue As Guid) Implements PortableDeviceApiLib.IPortableDeviceValues.GetGuidValue
            Dim value = Lookup(key)
            If TypeOf value IsNot Guid Then Throw New COMException("The value is not a GUID.", &H80070057)
            pValue = CType(value, Guid)
        End Sub
    End Class

    ''' <summary>
    ''' This class has no members, unlike the real key collection, which has methods to add and read
    ''' keys.
    ''' </summary>
    Public Class PortableDeviceKeyCollectionClass
        Implements PortableDeviceApiLib.IPortableDeviceKeyCollection
    End Class

    Public Class PortableDevicePropVariantCollectionClass
        Implements PortableDeviceApiLib.IPortableDevicePropVariantCollection

        Friend ReadOnly Values As New List(Of PortableDeviceApiLib.tag_inner_PROPVARIANT)

        Public Sub Add(ByRef pValue As PortableDeviceApiLib.tag_inner_PROPVARIANT) Implements PortableDeviceApiLib.IPortableDevicePropVariantCollection.Add
            Values.Add(pValue)
        End Sub
    End Class

End Namespace
