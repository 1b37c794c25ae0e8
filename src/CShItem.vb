Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' One folder or file of the shell namespace: its real path, its display name and its PIDLs.
''' A PIDL here is memory from Marshal.AllocCoTaskMem: a list of items, each a UShort byte count
''' (the count itself included) followed by the item's name in UTF-16, ending with a zero UShort.
''' An item is a name inside its parent folder, a rooted path (a drive or mount point, or one of
''' the user's folders) or a "::{...}" name of a virtual folder (the computer, the network).
''' The empty list is the desktop.
''' </summary>
Public Class CShItem

    Friend Const MyComputerItem As String = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
    Friend Const NetworkItem As String = "::{F02C1A0D-BE21-4350-88B0-7367FC96EF3C}"
    Friend Const DesktopName As String = "デスクトップ"
    Friend Const NetworkName As String = "ネットワーク"
    Public Shared strMyComputer As String = "PC"

    Public Property Path As String = String.Empty
    Public Property PIDL As IntPtr
    Public Property relPIDL As IntPtr
    Public Property DisplayName As String = String.Empty
    Public Property PicNumInFolder As Integer = -1
    Public Property WPDFolderID As String = String.Empty

    ''' <summary>The item of a special folder (CSIDL: 0 desktop, 5 documents, 17 computer, 18 network).</summary>
    Public Shared Function GetCShItemEx(ByVal id As Object) As CShItem
        Dim pidl As IntPtr
        If ShellDll.SHGetSpecialFolderLocation(0, CInt(id), pidl) <> 0 Then Return Nothing
        Return FromPidl(pidl)
    End Function

    ''' <summary>Makes the item of an absolute PIDL, which it then owns.</summary>
    Friend Shared Function FromPidl(ByVal pidlFQ As IntPtr) As CShItem
        Dim items As List(Of String) = ReadItems(pidlFQ)
        Dim csi As New CShItem
        csi.PIDL = pidlFQ
        If items.Count > 0 Then csi.relPIDL = MakePidl({items(items.Count - 1)})
        csi.Path = PathOf(items)
        If csi.Path = String.Empty Then csi.Path = items(items.Count - 1)
        csi.DisplayName = NameOfItems(items)
        Return csi
    End Function

    Public Sub Dispose()
        mDrawPicture.FreePIDL(_PIDL)
        mDrawPicture.FreePIDL(_relPIDL)
    End Sub

#Region "PIDL helpers"

    Friend Shared Function ReadItems(ByVal pidl As IntPtr) As List(Of String)
        Dim items As New List(Of String)
        If pidl = IntPtr.Zero Then Return items
        Dim offset As Integer = 0
        Do
            Dim cb As Integer = Marshal.ReadInt16(pidl, offset) And &HFFFF
            If cb = 0 Then Exit Do
            Dim bytes(cb - 3) As Byte
            Marshal.Copy(IntPtr.Add(pidl, offset + 2), bytes, 0, bytes.Length)
            items.Add(Encoding.Unicode.GetString(bytes))
            offset += cb
        Loop
        Return items
    End Function

    Friend Shared Function MakePidl(ByVal items As IEnumerable(Of String)) As IntPtr
        Dim buf As New List(Of Byte)
        For Each item As String In items
            Dim bytes As Byte() = Encoding.Unicode.GetBytes(item)
            buf.AddRange(BitConverter.GetBytes(CUShort(bytes.Length + 2)))
            buf.AddRange(bytes)
        Next
        buf.AddRange({0, 0})
        Dim pidl As IntPtr = Marshal.AllocCoTaskMem(buf.Count)
        Marshal.Copy(buf.ToArray, 0, pidl, buf.Count)
        Return pidl
    End Function

    Public Shared Function PIDLClone(ByVal pidl As IntPtr) As IntPtr
        If pidl = IntPtr.Zero Then Return IntPtr.Zero
        Return MakePidl(ReadItems(pidl))
    End Function

    ''' <summary>
    ''' Returns a new PIDL of all items but the last (the parent) and puts a new PIDL of the last
    ''' item into relPidl. An empty PIDL has no parent: both are then zero.
    ''' </summary>
    Public Shared Function TrimPidl(ByVal pidl As IntPtr, ByRef relPidl As IntPtr) As IntPtr
        Dim items As List(Of String) = ReadItems(pidl)
        relPidl = IntPtr.Zero
        If items.Count = 0 Then Return IntPtr.Zero
        relPidl = MakePidl({items(items.Count - 1)})
        items.RemoveAt(items.Count - 1)
        Return MakePidl(items)
    End Function

    ''' <summary>A new PIDL of pidl1's items followed by pidl2's; a zero PIDL counts as empty.</summary>
    Public Shared Function concatPidls(ByVal pidl1 As IntPtr, ByVal pidl2 As IntPtr) As IntPtr
        Dim items As List(Of String) = ReadItems(pidl1)
        items.AddRange(ReadItems(pidl2))
        Return MakePidl(items)
    End Function

    Public Shared Function PidlCount(ByVal pidl As IntPtr) As Integer
        Return ReadItems(pidl).Count
    End Function

    ''' <summary>One new single-item PIDL per item, for the caller to free.</summary>
    Public Shared Function DecomposePIDL(ByVal pidl As IntPtr) As IntPtr()
        Return ReadItems(pidl).Select(Function(item) MakePidl({item})).ToArray
    End Function

#End Region

#Region "Items to paths and names"

    ''' <summary>The real path of an item list, or String.Empty for a virtual folder.</summary>
    Friend Shared Function PathOf(ByVal items As List(Of String)) As String
        Dim p As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        For Each item As String In items
            If item.StartsWith("::{") Then
                p = String.Empty
            ElseIf IO.Path.IsPathRooted(item) Then
                p = item
            ElseIf p = String.Empty Then
                Return String.Empty
            Else
                p = IO.Path.Combine(p, item)
            End If
        Next
        Return p
    End Function

    Friend Shared Function NameOfItems(ByVal items As List(Of String)) As String
        If items.Count = 0 Then Return DesktopName
        Dim item As String = items(items.Count - 1)
        If item = MyComputerItem Then Return strMyComputer
        If item = NetworkItem Then Return NetworkName
        If IO.Path.IsPathRooted(item) AndAlso (IO.Path.GetFileName(item) = String.Empty OrElse ShellDll.Drives.Contains(item)) Then Return item
        Return IO.Path.GetFileName(item)
    End Function

#End Region

End Class
