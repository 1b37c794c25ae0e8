''' <summary>Gives a tree view the folder icon of the shell (ShellDll.SHGetFileInfo) as its image list.</summary>
Public Class SystemImageListManager

    Public Shared Sub SetTreeViewImageList(ByVal tv As TreeView, ByVal forLargeIcons As Boolean)
        Dim size As Size = If(forLargeIcons, SystemInformation.IconSize, SystemInformation.SmallIconSize)
        ' The list ends up with a single image at index 0, the computer's icon.
        Dim list As New ImageList With {.ImageSize = size, .ColorDepth = ColorDepth.Depth32Bit}
        Dim sfi As New ShellDll.SHFILEINFO
        Dim pidl As IntPtr
        ShellDll.SHGetSpecialFolderLocation(0, 17, pidl)
        ' The icon is placed in the handle table, copied to a bitmap, and only then released with
        ' DestroyIcon.
        ShellDll.SHGetFileInfo(pidl, 0, sfi, ShellDll.cbFileInfo, ShellDll.SHGFI.SHGFI_PIDL Or ShellDll.SHGFI.SHGFI_ICON)
        mDrawPicture.FreePIDL(pidl)
        list.Images.Add(CType(GdiHandles.GetHandleObject(sfi.hIcon.ToInt32), Icon).ToBitmap)
        ShellDll.DestroyIcon(sfi.hIcon)
        tv.ImageList = list
    End Sub

End Class
