Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' The shell namespace over this machine's file system: the desktop holds the computer, the
''' user's home folder and the desktop folder's own folders; the computer holds the user's folders
''' and the drives (mount points). PIDLs are those of CShItem. Icon handles are numbers of the
''' handle table (GdiHandles) that stand for an Icon.
''' </summary>
Public NotInheritable Class ShellDll

    ''' <summary>
    ''' The GUID callers pass to BindToObject. ShellFolder.BindToObject never reads riid and always
    ''' hands back a ShellFolder, so this value changes nothing here.
    ''' </summary>
    Public Shared IID_IShellFolder As New Guid("000214E6-0000-0000-C000-000000000046")
    ''' <summary>
    ''' The marshalled size of SHFILEINFO, for callers to pass as cbFileInfo. Neither SHGetFileInfo
    ''' overload reads that argument.
    ''' </summary>
    Public Shared cbFileInfo As Integer = Marshal.SizeOf(GetType(SHFILEINFO))

    ''' <summary>
    ''' Return codes follow COM HRESULTs: zero is success, S_FALSE ends an enumeration, and negative
    ''' values are failures. Callers such as TV.AddChildren only test for nonzero.
    ''' </summary>
    Private Const S_OK As Integer = 0
    Private Const S_FALSE As Integer = 1
    Private Const E_INVALIDARG As Integer = &H80070057
    Private Const E_FILENOTFOUND As Integer = &H80070002
    Private Const E_PATHNOTFOUND As Integer = &H80070003

    ''' <summary>
    ''' Within this class the structure is only filled field by field by FillFileInfo, and it is
    ''' never marshalled. The fixed string sizes only matter to Marshal.SizeOf.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    ''' <summary>
    ''' FillFileInfo reads SHGFI_DISPLAYNAME, SHGFI_TYPENAME and SHGFI_ICON. SHGFI_PIDL is never
    ''' tested, because the overload picked by the argument type already decides between a path and
    ''' a PIDL.
    ''' </summary>
    <Flags> Public Enum SHGFI
        SHGFI_ICON = &H100
        SHGFI_DISPLAYNAME = &H200
        SHGFI_TYPENAME = &H400
        SHGFI_PIDL = &H8
    End Enum

    ''' <summary>
    ''' GetAttributesOf only clears these bits, so a caller sets the bits it asks about before the
    ''' call, as TV does with HASSUBFOLDER.
    ''' </summary>
    <Flags> Public Enum SFGAO
        SHARE = &H20000
        HASSUBFOLDER = &H80000000
    End Enum

    ''' <summary>
    ''' Children tests each flag on its own. FOLDERS admits directories and the virtual entries,
    ''' NONFOLDERS admits files, and INCLUDEHIDDEN keeps entries that IsHidden rejects.
    ''' </summary>
    <Flags> Public Enum SHCONTF
        FOLDERS = &H20
        NONFOLDERS = &H40
        INCLUDEHIDDEN = &H80
    End Enum

    ''' <summary>
    ''' EnumIDList's GetNext yields at most one new single-item PIDL per call, whatever celt asks
    ''' for, and the caller frees it.
    ''' </summary>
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

    ''' <summary>The drives: the mount points of ready fixed, removable, network and CD drives.</summary>
    Friend Shared Function Drives() As List(Of String)
        Dim list As New List(Of String)
        For Each d As DriveInfo In DriveInfo.GetDrives()
            ' Each drive has its own Try, so a drive that throws while its type or readiness is
            ' read is skipped instead of ending the listing.
            Try
                Select Case d.DriveType
                    Case DriveType.Fixed, DriveType.Removable, DriveType.Network, DriveType.CDRom
                        ' d.Name is the root with its trailing separator, e.g. "C:\". NameOfItems
                        ' and ParseDisplayName compare paths against this form.
                        If d.IsReady AndAlso Directory.Exists(d.Name) Then list.Add(d.Name)
                End Select
            Catch
            End Try
        Next
        Return list
    End Function

    Private Shared Function IsHidden(ByVal info As FileSystemInfo) As Boolean
        ' A name starting with a dot counts as hidden even without the Hidden attribute, e.g.
        ' ".cache".
        Return info.Name.StartsWith(".") OrElse (info.Attributes And FileAttributes.Hidden) <> 0
    End Function

    ''' <summary>A folder of the namespace, named by its item list from the desktop.</summary>
    Private Class ShellFolder
        Implements IShellFolder

        ''' <summary>
        ''' The item list from the desktop, empty for the desktop itself. The list passed to the
        ''' constructor is stored as it is, not copied.
        ''' </summary>
        Private ReadOnly Items As List(Of String)

        Public Sub New(ByVal items As List(Of String))
            Me.Items = items
        End Sub

        ''' <summary>The child items, or Nothing when the folder is gone.</summary>
        Private Function Children(ByVal flags As SHCONTF) As List(Of String)
            Dim kids As New List(Of String)
            ' The last item decides the case. The network and the computer are virtual and are
            ' handled before any real path is built.
            Dim last As String = If(Items.Count = 0, String.Empty, Items(Items.Count - 1))
            If last = CShItem.NetworkItem Then Return kids
            If last = CShItem.MyComputerItem Then
                ' The computer holds only folders, so without FOLDERS it lists nothing.
                If (flags And SHCONTF.FOLDERS) = 0 Then Return kids
                Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                ' Each user folder is added once by path, only if it exists and is not the home
                ' folder, which the desktop already lists. The drives follow, so user folders come
                ' first.
                For Each f As Environment.SpecialFolder In {Environment.SpecialFolder.DesktopDirectory, Environment.SpecialFolder.MyDocuments,
                        Environment.SpecialFolder.MyPictures, Environment.SpecialFolder.MyMusic, Environment.SpecialFolder.MyVideos}
                    Dim p As String = Environment.GetFolderPath(f)
                    If p <> String.Empty AndAlso p <> home AndAlso Directory.Exists(p) AndAlso Not kids.Contains(p) Then kids.Add(p)
                Next
                kids.AddRange(Drives())
                Return kids
            End If
            ' On the desktop the two virtual entries come first, the computer and then the home
            ' folder, followed by the desktop directory's own entries.
            If Items.Count = 0 AndAlso (flags And SHCONTF.FOLDERS) <> 0 Then
                kids.Add(CShItem.MyComputerItem)
                kids.Add(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile))
            End If
            Dim path As String = CShItem.PathOf(Items)
            ' A missing path means the folder is gone and gives Nothing. The desktop is the
            ' exception: it still yields its virtual entries.
            If Not Directory.Exists(path) Then Return If(Items.Count = 0, kids, Nothing)
            ' An IO error while listing, such as denied access or a removed drive, also reports
            ' the folder as gone.
            Try
                ' In name order, as the Windows shell lists an NTFS folder (the folder tiles rest on it).
                For Each info As FileSystemInfo In New DirectoryInfo(path).GetFileSystemInfos().OrderBy(Function(i) i.Name, StringComparer.OrdinalIgnoreCase)
                    Dim isDir As Boolean = (info.Attributes And FileAttributes.Directory) <> 0
                    ' An entry is kept only when its kind's flag is set: FOLDERS for a directory,
                    ' NONFOLDERS for a file.
                    If (flags And If(isDir, SHCONTF.FOLDERS, SHCONTF.NONFOLDERS)) = 0 Then Continue For
                    If IsHidden(info) AndAlso (flags And SHCONTF.INCLUDEHIDDEN) = 0 Then Continue For
                    ' Children are bare names; PathOf rebuilds their full path by combining them
                    ' with the folder's path.
                    kids.Add(info.Name)
                Next
            Catch
                Return Nothing
            End Try
            Return kids
        End Function

        Public Function ParseDisplayName(ByVal hwnd As Integer, ByVal pbc As IntPtr, ByVal name As String, ByRef eaten As Integer, ByRef pidl As IntPtr, ByRef attribs As Integer) As Integer Implements IShellFolder.ParseDisplayName
            pidl = IntPtr.Zero
            ' A relative name is taken against this folder's real path. Whatever folder parses it,
            ' the result is an absolute PIDL from the desktop.
            Dim full As String = If(Path.IsPathRooted(name), name, Path.Combine(CShItem.PathOf(Items), name))
            ' Trailing separators are dropped, so "C:\Photos\" and "C:\Photos" give the same
            ' items.
            If full.Length > 1 Then full = full.TrimEnd(Path.DirectorySeparatorChar)
            ' A name that exists as neither folder nor file gives E_FILENOTFOUND and leaves pidl
            ' zero.
            If Not Directory.Exists(full) AndAlso Not File.Exists(full) Then Return E_FILENOTFOUND
            ' The longest drive that holds the path, then the names below it.
            Dim drive As String = Path.GetPathRoot(full)
            For Each d As String In Drives()
                ' The prefix ends in exactly one separator, so a mount point "D:\Data\" does not
                ' match "D:\Database".
                Dim prefix As String = d.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                If (full = d OrElse full.StartsWith(prefix)) AndAlso d.Length > drive.Length Then drive = d
            Next
            ' Every parsed path starts at the computer, then the drive, then the remaining names.
            ' For example, "C:\Users\Pictures" gives {computer, "C:\", "Users", "Pictures"}.
            Dim result As New List(Of String) From {CShItem.MyComputerItem, drive}
            result.AddRange(full.Substring(drive.Length).Split({Path.DirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries))
            pidl = CShItem.MakePidl(result)
            ' eaten counts the whole input name, trailing separators included.
            eaten = name.Length
            Return S_OK
        End Function

        Public Function EnumObjects(ByVal hwnd As Integer, ByVal flags As SHCONTF, ByRef ppenum As IEnumIDList) As Integer Implements IShellFolder.EnumObjects
            ' Children is read once here, so the enumerator is a snapshot that later changes on
            ' disk don't reach.
            Dim kids As List(Of String) = Children(flags)
            If kids Is Nothing Then
                ppenum = Nothing
                Return E_PATHNOTFOUND
            End If
            ppenum = New EnumIDList(kids)
            Return S_OK
        End Function

        Public Function BindToObject(ByVal pidl As IntPtr, ByVal pbc As IntPtr, ByRef riid As Guid, ByRef ppv As IShellFolder) As Integer Implements IShellFolder.BindToObject
            ppv = Nothing
            ' pidl is relative to this folder. An empty one is refused rather than binding to this
            ' folder again, which is why TV handles the desktop without binding.
            Dim rel As List(Of String) = CShItem.ReadItems(pidl)
            If rel.Count = 0 Then Return E_INVALIDARG
            ' The list is copied, so the new folder does not share this folder's items.
            Dim target As New List(Of String)(Items)
            target.AddRange(rel)
            ' Virtual items bind without a check. Real ones need an existing directory, so a file
            ' or a missing folder gives E_PATHNOTFOUND.
            If Not target(target.Count - 1).StartsWith("::{") AndAlso Not Directory.Exists(CShItem.PathOf(target)) Then Return E_PATHNOTFOUND
            ppv = New ShellFolder(target)
            Return S_OK
        End Function

        ''' <summary>Orders by name, item by item; the order is the signed low word of the result.</summary>
        Public Function CompareIDs(ByVal lParam As IntPtr, ByVal pidl1 As IntPtr, ByVal pidl2 As IntPtr) As Integer Implements IShellFolder.CompareIDs
            Dim a As List(Of String) = CShItem.ReadItems(pidl1)
            Dim b As List(Of String) = CShItem.ReadItems(pidl2)
            Dim c As Integer = 0
            For i As Integer = 0 To Math.Min(a.Count, b.Count) - 1
                ' Items are compared pairwise in the current culture, ignoring case, and the first
                ' difference decides.
                c = String.Compare(a(i), b(i), StringComparison.CurrentCultureIgnoreCase)
                If c <> 0 Then Exit For
            Next
            ' When one list is a prefix of the other, the shorter comes first, e.g. {a} before {a,
            ' b}.
            If c = 0 Then c = a.Count.CompareTo(b.Count)
            ' Math.Sign gives -1, 0 or 1, and the mask keeps the low word, so -1 becomes &HFFFF.
            ' Callers must read the result as a signed Short, as TV's sort does.
            Return Math.Sign(c) And &HFFFF
        End Function

        Public Function GetAttributesOf(ByVal cidl As Integer, ByVal apidl As IntPtr(), ByRef rgfInOut As SFGAO) As Integer Implements IShellFolder.GetAttributesOf
            For i As Integer = 0 To cidl - 1
                Dim target As New List(Of String)(Items)
                ' Each apidl item is relative to this folder and is joined to its items to find
                ' the real path.
                target.AddRange(CShItem.ReadItems(apidl(i)))
                Dim path As String = CShItem.PathOf(target)
                ' Virtual items have no real path and keep HASSUBFOLDER, so they can always be
                ' expanded.
                Dim hasSub As Boolean = True
                If path <> String.Empty Then
                    Try
                        ' A folder that can't be listed keeps hasSub True, so a folder denied to
                        ' the user still shows as expandable. A file gives False.
                        hasSub = Directory.Exists(path) AndAlso Directory.EnumerateDirectories(path).Any
                    Catch
                    End Try
                End If
                ' Flags are only cleared, never set. With several items, a bit cleared for one
                ' stays cleared for all.
                If Not hasSub Then rgfInOut = rgfInOut And Not SFGAO.HASSUBFOLDER
                rgfInOut = rgfInOut And Not SFGAO.SHARE
            Next
            Return S_OK
        End Function
    End Class

    Private Class EnumIDList
        Implements IEnumIDList

        Private ReadOnly Kids As List(Of String)
        ''' <summary>
        ''' Index only moves forward and there is no reset, so each enumerator is used once.
        ''' </summary>
        Private Index As Integer

        Public Sub New(ByVal kids As List(Of String))
            Me.Kids = kids
        End Sub

        Public Function GetNext(ByVal celt As Integer, ByRef rgelt As IntPtr, ByRef pceltFetched As Integer) As Integer Implements IEnumIDList.GetNext
            ' At the end it returns S_FALSE and a zero PIDL, which stops loops that run while
            ' GetNext returns zero.
            If Index >= Kids.Count Then
                rgelt = IntPtr.Zero
                pceltFetched = 0
                Return S_FALSE
            End If
            ' Every call allocates a new PIDL that the caller must free.
            rgelt = CShItem.MakePidl({Kids(Index)})
            Index += 1
            pceltFetched = 1
            Return S_OK
        End Function
    End Class

    Public Shared Function SHGetDesktopFolder(ByRef ppshf As IShellFolder) As Integer
        ' Each call creates a new desktop folder; nothing is cached.
        ppshf = New ShellFolder(New List(Of String))
        Return S_OK
    End Function

    ''' <summary>CSIDL 0 the desktop, 5 the documents, 17 the computer, 18 the network.</summary>
    Public Shared Function SHGetSpecialFolderLocation(ByVal hwnd As Integer, ByVal csidl As Integer, ByRef ppidl As IntPtr) As Integer
        ' ppidl is zeroed first, so an unknown CSIDL leaves no stale pointer.
        ppidl = IntPtr.Zero
        Select Case csidl
            Case 0
                ' The desktop is the empty list, only the zero terminator.
                ppidl = CShItem.MakePidl(New String() {})
            Case 17
                ppidl = CShItem.MakePidl({CShItem.MyComputerItem})
            Case 18
                ppidl = CShItem.MakePidl({CShItem.NetworkItem})
            Case 5
                Dim desktop As IShellFolder = Nothing
                SHGetDesktopFolder(desktop)
                ' The documents folder is parsed like any path, and the parse's HRESULT is
                ' returned, E_FILENOTFOUND when the folder is missing.
                Return desktop.ParseDisplayName(hwnd, IntPtr.Zero, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), 0, ppidl, 0)
            Case Else
                Return E_INVALIDARG
        End Select
        Return S_OK
    End Function

    ''' <summary>The real path of a PIDL; 0 for a virtual folder.</summary>
    Public Shared Function SHGetPathFromIDList(ByVal pidl As IntPtr, ByRef pszPath As String) As Integer
        ' As a Win32 BOOL, 1 means success. A zero pidl returns 0 and leaves pszPath as it was.
        If pidl = IntPtr.Zero Then Return 0
        ' A PIDL below a virtual folder with no rooted item gives String.Empty, hence 0.
        pszPath = CShItem.PathOf(CShItem.ReadItems(pidl))
        Return If(pszPath = String.Empty, 0, 1)
    End Function

    Public Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
        ' An empty or missing path returns zero, the failure value, and leaves psfi untouched.
        If pszPath = String.Empty OrElse Not (Directory.Exists(pszPath) OrElse File.Exists(pszPath)) Then Return IntPtr.Zero
        ' The name is the last part of the path. For a root such as "C:\", GetFileName gives
        ' String.Empty, so the whole path is used.
        Dim name As String = Path.GetFileName(pszPath.TrimEnd(Path.DirectorySeparatorChar))
        Return FillFileInfo(pszPath, If(name = String.Empty, pszPath, name), psfi, uFlags)
    End Function

    Public Shared Function SHGetFileInfo(ByVal pidl As IntPtr, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
        If pidl = IntPtr.Zero Then Return IntPtr.Zero
        Dim items As List(Of String) = CShItem.ReadItems(pidl)
        ' NameOfItems gives virtual folders their own names, while their realPath is String.Empty.
        Return FillFileInfo(CShItem.PathOf(items), CShItem.NameOfItems(items), psfi, uFlags)
    End Function

    Private Shared Function FillFileInfo(ByVal realPath As String, ByVal name As String, ByRef psfi As SHFILEINFO, ByVal uFlags As Integer) As IntPtr
        ' isFile is False for folders and virtual items, and it decides both the type name and the
        ' icon.
        Dim isFile As Boolean = realPath <> String.Empty AndAlso File.Exists(realPath)
        If (uFlags And SHGFI.SHGFI_DISPLAYNAME) <> 0 Then psfi.szDisplayName = name
        If (uFlags And SHGFI.SHGFI_TYPENAME) <> 0 Then
            ' For example, "photo.jpg" gives the type "JPG" plus the file suffix. Items with no
            ' real path get the system folder text, and real folders get the file folder text.
            psfi.szTypeName = If(isFile, Path.GetExtension(realPath).TrimStart("."c).ToUpper & " ファイル", If(realPath = String.Empty, "システム フォルダー", "ファイル フォルダー"))
        End If
        If (uFlags And SHGFI.SHGFI_ICON) <> 0 Then
            Dim ico As Icon = Nothing
            If isFile Then
                Try
                    ' If the file's icon can't be read, the stock logo icon below is used instead.
                    ico = Icon.ExtractAssociatedIcon(realPath)
                Catch
                End Try
            End If
            ' The stock icon is cloned, so DestroyIcon disposes only the copy held in the table.
            If ico Is Nothing Then ico = CType(SystemIcons.WinLogo.Clone, Icon)
            ' The icon goes into the handle table and its number becomes hIcon; the caller
            ' releases it with DestroyIcon.
            psfi.hIcon = New IntPtr(GdiHandles.AddHandle(ico))
        End If
        ' A nonzero result means success, and 1 is returned whatever flags were set.
        Return New IntPtr(1)
    End Function

    ''' <summary>Draws the icon of the handle table onto the bitmap of the device context hdc.</summary>
    Public Shared Function DrawIcon(ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal hIcon As IntPtr) As Integer
        ' Both numbers belong to the same handle table: hdc must stand for a DeviceContext with a
        ' bitmap selected, and hIcon for an Icon.
        Dim dc As DeviceContext = TryCast(GdiHandles.GetHandleObject(hdc.ToInt32), DeviceContext)
        Dim ico As Icon = TryCast(GdiHandles.GetHandleObject(hIcon.ToInt32), Icon)
        ' A wrong or missing handle returns 0 without drawing.
        If dc Is Nothing OrElse dc.SelectedBitmap Is Nothing OrElse ico Is Nothing Then Return 0
        ' The icon is drawn into the selected bitmap at x, y, at the icon's own size.
        Using g As Graphics = Graphics.FromImage(dc.SelectedBitmap)
            g.DrawIcon(ico, x, y)
        End Using
        Return 1
    End Function

    Public Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Integer
        ' A number that does not give back an Icon returns 0 and nothing is disposed.
        Dim ico As Icon = TryCast(GdiHandles.RemoveHandle(hIcon.ToInt32), Icon)
        If ico Is Nothing Then Return 0
        ico.Dispose()
        Return 1
    End Function

End Class
