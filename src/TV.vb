''' <summary>
''' The folder tree: the desktop at the root, the computer and the user's folders under it, and the
''' folders of the file system below. Children are read when a node is first expanded. Each
''' node's Tag is its CShItem and its Name the virtual path: the names from the desktop down,
''' joined with PathSeparator, as GetPIDLNames builds it from a PIDL.
''' </summary>
Public Class TV
    Inherits TreeView

    Public Event ExpTreeNodeSelected(ByVal pathName As String, ByVal node As TreeNode, ByVal CSI As CShItem)

    ''' <summary>With ShowPicNum on, each node counts the photos in its folder.</summary>
    Public Property ShowPicNum As Boolean
    ''' <summary>With TVSelectedCancel on, the tree refuses every change of selection.</summary>
    Public Property TVSelectedCancel As Boolean
    ''' <summary>False while the program rebuilds the tree: nodes are then drawn by the system,
    ''' and drawn again by the program once it is set back to True.</summary>
    Public Property m_TVUpdate As Boolean
        Get
            Return m_Update
        End Get
        Set(ByVal value As Boolean)
            m_Update = value
            If value Then Invalidate()
        End Set
    End Property
    Private m_Update As Boolean = True

    Public Property PropShowRootLines As Boolean
        Get
            Return ShowRootLines
        End Get
        Set(ByVal value As Boolean)
            ShowRootLines = value
        End Set
    End Property

    Public Sub ClearTree()
        Nodes.Clear()
    End Sub

    Public Sub MakeRootNode()
        Dim pidl As IntPtr
        ShellDll.SHGetSpecialFolderLocation(0, 0, pidl)
        Dim csi As CShItem = CShItem.FromPidl(pidl)
        Dim root As TreeNode = Nodes.Add(csi.DisplayName, csi.DisplayName)
        root.Tag = csi
        root.Nodes.Add(String.Empty)
    End Sub

    Public Function RetRoot() As TreeNode
        If Nodes.Count = 0 Then Return Nothing
        Return Nodes(0)
    End Function

    ''' <summary>Frees the PIDLs of every node's item.</summary>
    Public Sub ClearcShItem()
        ClearcShItem(Nodes)
    End Sub

    Private Sub ClearcShItem(ByVal col As TreeNodeCollection)
        For Each node As TreeNode In col
            If node.Tag IsNot Nothing Then CType(node.Tag, CShItem).Dispose()
            ClearcShItem(node.Nodes)
        Next
    End Sub

    ''' <summary>Reads a node's sub-folders when it still holds only its placeholder.</summary>
    Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
            e.Node.Nodes.Clear()
            AddChildren(e.Node)
        End If
        MyBase.OnBeforeExpand(e)
    End Sub

    Private Sub AddChildren(ByVal parent As TreeNode)
        Dim parentItem As CShItem = CType(parent.Tag, CShItem)
        If parentItem.WPDFolderID <> String.Empty Then AddWPDChildren(parent) : Exit Sub
        Dim desktop As ShellDll.IShellFolder = Nothing
        Dim folder As ShellDll.IShellFolder = Nothing
        ShellDll.SHGetDesktopFolder(desktop)
        If CShItem.PidlCount(parentItem.PIDL) = 0 Then
            folder = desktop
        ElseIf desktop.BindToObject(parentItem.PIDL, IntPtr.Zero, ShellDll.IID_IShellFolder, folder) <> 0 Then
            Exit Sub
        End If
        Dim penum As ShellDll.IEnumIDList = Nothing
        If folder.EnumObjects(0, ShellDll.SHCONTF.FOLDERS, penum) <> 0 Then Exit Sub
        Dim rels As New List(Of IntPtr)
        Dim rel As IntPtr
        Do While penum.GetNext(1, rel, 0) = 0
            rels.Add(rel)
        Loop
        ' The desktop and the computer keep their order (the computer first; the user's folders, then the drives); folders go by name.
        If parentItem.Path <> CShItem.MyComputerItem AndAlso CShItem.PidlCount(parentItem.PIDL) > 0 Then rels.Sort(Function(a, b) BitConverter.ToInt16(BitConverter.GetBytes(folder.CompareIDs(IntPtr.Zero, a, b)), 0))
        For Each rel In rels
            Dim csi As CShItem = CShItem.FromPidl(CShItem.concatPidls(parentItem.PIDL, rel))
            mDrawPicture.FreePIDL(rel)
            If ShowPicNum Then csi.PicNumInFolder = mDrawPicture.GetPicFileNumInFolder(csi.PIDL, ShowPicNum)
            Dim node As TreeNode = parent.Nodes.Add(parent.Name & PathSeparator & csi.DisplayName, csi.DisplayName)
            node.Tag = csi
            Dim attr As ShellDll.SFGAO = ShellDll.SFGAO.HASSUBFOLDER
            folder.GetAttributesOf(1, {csi.relPIDL}, attr)
            If (attr And ShellDll.SFGAO.HASSUBFOLDER) <> 0 Then node.Nodes.Add(String.Empty)
        Next
        If parentItem.Path = CShItem.MyComputerItem Then AddWPDChildren(parent)
    End Sub

    ''' <summary>
    ''' The portable devices under the computer ("::{computer}\&lt;device ID&gt;", object "DEVICE"), and
    ''' under a device or its folder the folders on it (the parent's path and the name, with the ID
    ''' mWPD.GetWPDFolderID finds), as the shell listed them.
    ''' </summary>
    Private Sub AddWPDChildren(ByVal parent As TreeNode)
        Dim parentItem As CShItem = CType(parent.Tag, CShItem)
        Dim mgr As New PortableDeviceApiLib.PortableDeviceManagerClass()
        Dim n As UInteger
        mgr.GetDevices(Nothing, n)
        Dim ids(CInt(n) - 1) As String
        mgr.GetDevices(ids, n)
        For Each id As String In ids
            If parentItem.WPDFolderID <> String.Empty AndAlso Not parentItem.Path.Contains(id) Then Continue For
            Dim device As New PortableDeviceApiLib.PortableDeviceClass()
            device.Open(id, New PortableDeviceTypesLib.PortableDeviceValuesClass)
            Dim content As PortableDeviceApiLib.IPortableDeviceContent = Nothing
            device.Content(content)
            Dim props As PortableDeviceApiLib.IPortableDeviceProperties = Nothing
            content.Properties(props)
            If parentItem.WPDFolderID = String.Empty Then
                AddWPDNode(parent, CShItem.MyComputerItem & "\" & id, "DEVICE", mWPD.WrapObject(props, "DEVICE").Name)
                device.Close()
                Continue For
            End If
            Dim objects As PortableDeviceApiLib.IEnumPortableDeviceObjectIDs = Nothing
            content.EnumObjects(0, parentItem.WPDFolderID, Nothing, objects)
            Dim objectID As String = Nothing, fetched As UInteger
            Do
                objects.Next(1, objectID, fetched)
                If fetched = 0 Then Exit Do
                Dim po As PortableDeviceObject = mWPD.WrapObject(props, objectID)
                If po Is Nothing OrElse po.kind <> PortableDeviceObject.ObjectKind.FOLDER Then Continue Do
                Dim folderPath As String = parentItem.Path & "\" & po.Name
                AddWPDNode(parent, folderPath, mWPD.GetWPDFolderID(po.Name, parentItem.WPDFolderID, folderPath), po.Name)
            Loop
            device.Close()
        Next
    End Sub

    Private Sub AddWPDNode(ByVal parent As TreeNode, ByVal wpdPath As String, ByVal folderID As String, ByVal name As String)
        Dim csi As CShItem = CShItem.FromPidl(CShItem.MakePidl({wpdPath}))
        csi.WPDFolderID = folderID
        csi.DisplayName = name
        Dim node As TreeNode = parent.Nodes.Add(parent.Name & PathSeparator & name, name)
        node.Tag = csi
        node.Nodes.Add(String.Empty)
    End Sub

    Protected Overrides Sub OnBeforeSelect(ByVal e As TreeViewCancelEventArgs)
        If TVSelectedCancel Then e.Cancel = True
        MyBase.OnBeforeSelect(e)
    End Sub

    Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        Dim csi As CShItem = TryCast(e.Node.Tag, CShItem)
        If csi IsNot Nothing Then RaiseEvent ExpTreeNodeSelected(csi.Path, e.Node, csi)
    End Sub

    Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
        If m_TVUpdate Then
            MyBase.OnDrawNode(e)
        Else
            e.DrawDefault = True
        End If
    End Sub

    ''' <summary>Copies len bytes of src into dest, as the program's LOWORD reads a low word.</summary>
    Public Shared Sub MoveMemory(ByRef dest As Short, ByRef src As Integer, ByVal len As Integer)
        Dim bytes As Byte() = BitConverter.GetBytes(dest)
        Array.Copy(BitConverter.GetBytes(src), bytes, Math.Min(len, 2))
        dest = BitConverter.ToInt16(bytes, 0)
    End Sub

End Class
