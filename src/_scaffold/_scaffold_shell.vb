' THROW-AWAY SCAFFOLD: to be replaced by real code
Public Class CShItem
    Public Shared strMyComputer As String
    Public Property Path As String
    Public Property PIDL As IntPtr
    Public Property relPIDL As IntPtr
    Public Property DisplayName As String
    Public Property PicNumInFolder As Integer
    Public Property WPDFolderID As String
    Public Shared Function GetCShItemEx(ByVal id As Object) As CShItem
    End Function
    Public Sub Dispose()
    End Sub
    Public Shared Function PIDLClone(ByVal pidl As IntPtr) As IntPtr
    End Function
    Public Shared Function TrimPidl(ByVal pidl As IntPtr, ByRef relPidl As IntPtr) As Boolean
    End Function
    Public Shared Function concatPidls(ByVal pidl1 As IntPtr, ByVal pidl2 As IntPtr) As IntPtr
    End Function
    Public Shared Function PidlCount(ByVal pidl As IntPtr) As Integer
    End Function
    Public Shared Function DecomposePIDL(ByVal pidl As IntPtr) As IntPtr()
    End Function
End Class
Public Class TV
    Inherits TreeView
    Public Event ExpTreeNodeSelected(ByVal pathName As String, ByVal node As TreeNode, ByVal CSI As CShItem)
    Public Property ShowPicNum As Boolean
    Public Property PropShowRootLines As Boolean
    Public Property TVSelectedCancel As Boolean
    Public m_TVUpdate As Boolean
    Public Sub ClearTree()
    End Sub
    Public Sub ClearcShItem()
    End Sub
    Public Sub MakeRootNode()
    End Sub
    Public Function RetRoot() As TreeNode
    End Function
    Public Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef dest As Short, ByRef src As Integer, ByVal len As Integer)
End Class
Public Class SystemImageListManager
    Public Shared Sub SetTreeViewImageList(ByVal tv As TreeView, ByVal forLargeIcons As Boolean)
    End Sub
End Class
Public NotInheritable Class ShellDll
    Public Shared IID_IShellFolder As Guid
    Public Shared cbFileInfo As Integer
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
    <Flags> Public Enum SHGFI
        SHGFI_DISPLAYNAME = &H200
        SHGFI_PIDL = &H8
    End Enum
    <Flags> Public Enum SFGAO
        SHARE = &H20000
        HASSUBFOLDER = &H80000000
    End Enum
    <Flags> Public Enum SHCONTF
        FOLDERS = &H20
        INCLUDEHIDDEN = &H80
    End Enum
    Public Interface IEnumIDList
        Function GetNext(ByVal celt As Integer, ByRef rgelt As IntPtr, ByRef pceltFetched As Integer) As Integer
    End Interface
    Public Interface IShellFolder
        Function ParseDisplayName(ByVal hwnd As Integer, ByVal pbc As IntPtr, ByVal name As String, ByRef eaten As Integer, ByRef pidl As IntPtr, ByRef attribs As Integer) As Integer
        Function EnumObjects(ByVal hwnd As Integer, ByVal flags As SHCONTF, ByRef ppenum As IEnumIDList) As Integer
        Function BindToObject(ByVal pidl As IntPtr, ByVal pbc As IntPtr, ByRef riid As Guid, ByRef ppv As IShellFolder) As Integer
        Function CompareIDs(ByVal lParam As IntPtr, ByVal pidl1 As IntPtr, ByVal pidl2 As IntPtr) As Integer
        Function GetAttributesOf(ByVal cidl As Integer, ByVal apidl As IntPtr(), ByRef rgfInOut As SFGAO) As Integer
    End Interface
    Public Declare Auto Function SHGetFileInfo Lib "shell32" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Public Declare Function SHGetDesktopFolder Lib "shell32" (ByRef ppshf As IShellFolder) As Integer
    Public Declare Function SHGetSpecialFolderLocation Lib "shell32" (ByVal hwnd As Integer, ByVal csidl As Integer, ByRef ppidl As IntPtr) As Integer
    Public Declare Function DrawIcon Lib "user32" (ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal hIcon As IntPtr) As Integer
    Public Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Integer
End Class
