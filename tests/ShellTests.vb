Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Checks the program's shell helpers against real temporary folders. PIDLs are built from paths,
''' split, trimmed, joined and turned back into paths, and the virtual tree path is checked. Folders
''' are bound through the desktop IShellFolder and listed with EnumObjects. BindPath turns a path
''' into a bound IShellFolder, and Names collects the sorted names its enumerator yields.
''' </summary>
Public Class ShellTests
    Inherits ProgramTest

    Private Shared Function Names(ByVal folder As ShellDll.IShellFolder, ByVal flags As ShellDll.SHCONTF) As List(Of String)
        Dim penum As ShellDll.IEnumIDList = Nothing
        ' A nonzero result, as for a deleted folder, gives Nothing instead of a list, which the
        ' tests tell apart from an empty list.
        If folder.EnumObjects(0, flags, penum) <> 0 Then Return Nothing
        Dim list As New List(Of String)
        Dim pidl As IntPtr
        ' GetNext returns 0 while it hands back an item; each item's PIDL is read for its name and
        ' then freed.
        Do While penum.GetNext(1, pidl, 0) = 0
            list.Add(CShItem.NameOfItems(CShItem.ReadItems(pidl)))
            Marshal.FreeCoTaskMem(pidl)
        Loop
        ' Sorting makes the enumerator's order irrelevant.
        list.Sort()
        Return list
    End Function

    Private Shared Function BindPath(ByVal path As String) As ShellDll.IShellFolder
        Dim rel As IntPtr
        Dim pidl As IntPtr = mDrawPicture.GetPIDL(path, rel)
        ' Only the full PIDL is bound, so rel, which GetPIDL also hands back, is freed at once.
        mDrawPicture.FreePIDL(rel)
        Dim desktop As ShellDll.IShellFolder = Nothing, folder As ShellDll.IShellFolder = Nothing
        ShellDll.SHGetDesktopFolder(desktop)
        ' Binding from the desktop with the full PIDL gives the folder; the PIDL is freed only
        ' after the bind.
        Assert.Equal(0, desktop.BindToObject(pidl, IntPtr.Zero, ShellDll.IID_IShellFolder, folder))
        mDrawPicture.FreePIDL(pidl)
        Return folder
    End Function

    ' A path goes to a PIDL and back; its pieces, its parent and its last item join again to the whole.
    <Fact>
    Public Sub PidlHelpers_RoundTrip()
        Dim dir As String = Directory.CreateDirectory(NewTempFolder("shell-") & "写真").FullName
        Dim rel As IntPtr
        Dim pidl As IntPtr = mDrawPicture.GetPIDL(dir, rel)
        Assert.Equal(dir, mDrawPicture.GetPathFromPIDL(pidl))

        ' Each part is one item, so their number equals PidlCount; joining them in order from an
        ' empty PIDL, while freeing the old join and each part, rebuilds the path.
        Dim parts As IntPtr() = CShItem.DecomposePIDL(pidl)
        Assert.Equal(CShItem.PidlCount(pidl), parts.Length)
        Dim joined As IntPtr = IntPtr.Zero
        For Each p As IntPtr In parts
            Dim nextPidl As IntPtr = CShItem.concatPidls(joined, p)
            mDrawPicture.FreePIDL(joined)
            mDrawPicture.FreePIDL(p)
            joined = nextPidl
        Next
        Assert.Equal(dir, mDrawPicture.GetPathFromPIDL(joined))

        Dim last As IntPtr
        ' TrimPidl returns the parent and puts the final item in last; the join uses a clone of
        ' last, and all of them are freed at the end.
        Dim parent As IntPtr = CShItem.TrimPidl(pidl, last)
        Assert.Equal(Path.GetDirectoryName(dir), mDrawPicture.GetPathFromPIDL(parent))
        Assert.Equal(1, CShItem.PidlCount(last))
        Dim whole As IntPtr = CShItem.concatPidls(parent, CShItem.PIDLClone(last))
        Assert.Equal(dir, mDrawPicture.GetPathFromPIDL(whole))

        ' The virtual path names the desktop, the computer, the drive and each folder, as the tree does.
        mDrawPicture.strTVPathSeparatorChar = "\"
        mDrawPicture.DeskTopFolderName = mDrawPicture.GetDeskTopFolderName()
        ' For /tmp/d/写真 the expected text is desktop\computer\/\tmp\d\写真: the root shows as "/",
        ' and each later name follows a backslash.
        Assert.Equal(CShItem.DesktopName & "\" & CShItem.strMyComputer & "\/" & dir.Replace("/", "\"), mDrawPicture.GetPIDLNames(pidl))
        For Each p As IntPtr In {pidl, rel, joined, parent, last, whole}
            Marshal.FreeCoTaskMem(p)
        Next
    End Sub

    ' EnumObjects lists folders only or files too, hidden ones only with INCLUDEHIDDEN; an empty
    ' folder lists nothing, and a folder that is gone fails.
    <Fact>
    Public Sub EnumObjects_FollowsFlags()
        Dim dir As String = Directory.CreateDirectory(NewTempFolder("shell-") & "d").FullName
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Directory.CreateDirectory(Path.Combine(dir, ".hiddensub"))
        Directory.CreateDirectory(Path.Combine(dir, "empty"))
        File.WriteAllText(Path.Combine(dir, "a.jpg"), "x")
        File.WriteAllText(Path.Combine(dir, ".hidden.jpg"), "x")
        Dim folder As ShellDll.IShellFolder = BindPath(dir)

        ' Without INCLUDEHIDDEN the dot-named entries are left out, and FOLDERS alone leaves out
        ' files.
        Assert.Equal({"sub", "empty"}.OrderBy(Function(s) s), Names(folder, ShellDll.SHCONTF.FOLDERS))
        Assert.Equal({".hiddensub", "empty", "sub"}.OrderBy(Function(s) s), Names(folder, ShellDll.SHCONTF.FOLDERS Or ShellDll.SHCONTF.INCLUDEHIDDEN))
        Assert.Equal({".hidden.jpg", ".hiddensub", "a.jpg", "empty", "sub"}.OrderBy(Function(s) s),
                     Names(folder, ShellDll.SHCONTF.FOLDERS Or ShellDll.SHCONTF.NONFOLDERS Or ShellDll.SHCONTF.INCLUDEHIDDEN))
        ' An empty folder gives an empty list, not Nothing.
        Assert.Empty(Names(BindPath(Path.Combine(dir, "empty")), ShellDll.SHCONTF.FOLDERS Or ShellDll.SHCONTF.INCLUDEHIDDEN))

        ' Once the folder is deleted, the one bound earlier fails to enumerate and GetPIDL gives
        ' IntPtr.Zero for its path.
        Directory.Delete(dir, True)
        Assert.Null(Names(folder, ShellDll.SHCONTF.FOLDERS))
        Dim rel As IntPtr
        Assert.Equal(IntPtr.Zero, mDrawPicture.GetPIDL(dir, rel))
    End Sub

End Class
