' Stand-in for the Windows shell's COM objects: Shell.Application and its Shell32.Folder /
' FolderItems (frmInstall unzips through them, mGPSThumbNail makes them by ProgId), and the shell's
' thumbnail extractor that clsThumbnail asks for through IShellFolder / IExtractImage. A zip file
' opens as a folder whose items are its entries; CopyHere extracts them with System.IO.Compression.
' Thumbnails (HEIC and WebP among them) are made with Magick.NET.

Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports ImageMagick

Namespace Global.Shell32

    ''' <summary>
    ''' FolderItems has no members in this stub, unlike Shell32's FolderItems, which exposes Count
    ''' and Item.
    ''' </summary>
    Public Interface FolderItems
    End Interface

    Public Interface Folder
        ReadOnly Property Items As FolderItems
        Sub CopyHere(vItem As Object, Optional vOptions As Object = Nothing)
    End Interface

    ' Shell.Application, made by Type.GetTypeFromProgID("Shell.Application") and CreateObject.
    <ComVisible(True), ProgId("Shell.Application")>
    Public Class ShellApplication
        ''' <summary>
        ''' The Windows shell's NameSpace also accepts ShellSpecialFolderConstants numbers. Here a
        ''' number is turned into text, matches no existing path and gives Nothing.
        ''' </summary>
        Public Function [NameSpace](vDir As Object) As Folder
            Dim target = CStr(vDir)
            If File.Exists(target) AndAlso Path.GetExtension(target).Equals(".zip", StringComparison.OrdinalIgnoreCase) Then Return New ShellFolder(target, True)
            If Directory.Exists(target) Then Return New ShellFolder(target, False)
            Return Nothing
        End Function
    End Class

    ' A folder of the file system, or a zip file seen as a folder.
    Friend Class ShellFolder
        Implements Folder

        Private ReadOnly m_Path As String
        Private ReadOnly m_IsZip As Boolean

        Public Sub New(folderPath As String, isZip As Boolean)
            m_Path = folderPath
            m_IsZip = isZip
        End Sub

        Public ReadOnly Property Items As FolderItems Implements Folder.Items
            Get
                Return New ShellFolderItems(m_Path, m_IsZip)
            End Get
        End Property

        ' Copies the items (the entries of a zip folder, or files and folders) into this folder.
        Public Sub CopyHere(vItem As Object, Optional vOptions As Object = Nothing) Implements Folder.CopyHere
            Dim source = TryCast(vItem, ShellFolderItems)
            If source Is Nothing Then
                Dim item = CStr(vItem)
                If Directory.Exists(item) Then
                    FileIO.FileSystem.CopyDirectory(item, Path.Combine(m_Path, Path.GetFileName(item)), True)
                Else
                    File.Copy(item, Path.Combine(m_Path, Path.GetFileName(item)), True)
                End If
            ElseIf source.IsZip Then
                Dim baseFolder = Path.GetFullPath(m_Path) & Path.DirectorySeparatorChar
                Using zip = ZipFile.OpenRead(source.FolderPath)
                    For Each entry In zip.Entries
                        Dim target = Path.GetFullPath(Path.Combine(baseFolder, entry.FullName.Replace("\"c, "/"c)))
                        If Not target.StartsWith(baseFolder) Then Continue For
                        If entry.Name = String.Empty Then
                            Directory.CreateDirectory(target)
                        Else
                            Directory.CreateDirectory(Path.GetDirectoryName(target))
                            entry.ExtractToFile(target, True)
                        End If
                    Next
                End Using
            Else
                FileIO.FileSystem.CopyDirectory(source.FolderPath, m_Path, True)
            End If
        End Sub
    End Class

    Friend Class ShellFolderItems
        Implements FolderItems

        Public ReadOnly FolderPath As String
        Public ReadOnly IsZip As Boolean

        Public Sub New(folderPath As String, isZip As Boolean)
            Me.FolderPath = folderPath
            Me.IsZip = isZip
        End Sub
    End Class

    ' The desktop folder of the thumbnail path: item IDs are the full paths as CoTaskMem strings.
    Public Class ThumbnailShellFolder
        Implements Sky_eye.clsThumbnail.IShellFolder

        Private ReadOnly m_Path As String

        Public Sub New(Optional folderPath As String = "")
            m_Path = folderPath
        End Sub

        ''' <summary>
        ''' The shell fails here with an HRESULT (a COMException through interop) and fills pchEaten
        ''' and pdwAttributes. This stub throws FileNotFoundException, leaves those two unset, and
        ''' its item ID is a path string, not an ITEMIDLIST.
        ''' </summary>
        Public Sub ParseDisplayName(hWnd As IntPtr, pbc As IntPtr, pszDisplayName As String, ByRef pchEaten As Integer, ByRef ppidl As IntPtr, ByRef pdwAttributes As Integer) Implements Sky_eye.clsThumbnail.IShellFolder.ParseDisplayName
            Dim full = If(m_Path = String.Empty, pszDisplayName, Path.Combine(m_Path, pszDisplayName))
            If Not File.Exists(full) AndAlso Not Directory.Exists(full) Then Throw New FileNotFoundException(full)
            ppidl = Marshal.StringToCoTaskMemUni(full)
        End Sub

        Public Sub BindToObject(pidl As IntPtr, pbcReserved As IntPtr, ByRef riid As Guid, ByRef ppvOut As Sky_eye.clsThumbnail.IShellFolder) Implements Sky_eye.clsThumbnail.IShellFolder.BindToObject
            ppvOut = New ThumbnailShellFolder(Marshal.PtrToStringUni(pidl))
        End Sub

        Public Sub GetUIObjectOf(hwndOwner As IntPtr, cidl As Integer, ByRef apidl As IntPtr, ByRef riid As Guid, prgfInOut As Integer, ByRef ppvOut As Object) Implements Sky_eye.clsThumbnail.IShellFolder.GetUIObjectOf
            ppvOut = New ThumbnailExtractor(Marshal.PtrToStringUni(apidl))
        End Sub

        Public Sub EnumObjects(hwndOwner As IntPtr, grfFlags As Integer, ByRef ppenumIDList As IntPtr) Implements Sky_eye.clsThumbnail.IShellFolder.EnumObjects
            Throw New NotSupportedException()
        End Sub

        Public Sub BindToStorage(pidl As IntPtr, pbcReserved As IntPtr, ByRef riid As Guid, ppvObj As IntPtr) Implements Sky_eye.clsThumbnail.IShellFolder.BindToStorage
            Throw New NotSupportedException()
        End Sub

        Public Function CompareIDs(lParam As IntPtr, pidl1 As IntPtr, pidl2 As IntPtr) As Integer Implements Sky_eye.clsThumbnail.IShellFolder.CompareIDs
            Throw New NotSupportedException()
        End Function

        Public Sub CreateViewObject(hwndOwner As IntPtr, ByRef riid As Guid, ppvOut As Object) Implements Sky_eye.clsThumbnail.IShellFolder.CreateViewObject
            Throw New NotSupportedException()
        End Sub

        Public Sub GetAttributesOf(cidl As Integer, apidl As IntPtr, ByRef rgfInOut As Integer) Implements Sky_eye.clsThumbnail.IShellFolder.GetAttributesOf
            Throw New NotSupportedException()
        End Sub

        Public Sub GetDisplayNameOf(pidl As IntPtr, uFlags As Integer, ByRef lpName As Sky_eye.clsThumbnail.STRRET_CSTR) Implements Sky_eye.clsThumbnail.IShellFolder.GetDisplayNameOf
            Throw New NotSupportedException()
        End Sub

        Public Sub SetNameOf(hwndOwner As IntPtr, pidl As IntPtr, lpszName As String, uFlags As Integer, ByRef ppidlOut As IntPtr) Implements Sky_eye.clsThumbnail.IShellFolder.SetNameOf
            Throw New NotSupportedException()
        End Sub
    End Class

    ' Makes the thumbnail of one image file, at most the size GetLocation asks for, kept in ratio;
    ' the HBITMAP it gives is a handle of GdiHandles.
    Public Class ThumbnailExtractor
        Implements Sky_eye.clsThumbnail.IExtractImage

        Private ReadOnly m_File As String
        Private m_Size As Sky_eye.clsThumbnail.SIZE

        Public Sub New(file As String)
            m_File = file
        End Sub

        ''' <summary>
        ''' The shell's GetLocation writes a location into pszPathBuffer and can set pdwFlags. This
        ''' stub only records the requested size.
        ''' </summary>
        Public Sub GetLocation(pszPathBuffer As IntPtr, cch As Integer, ByRef pdwPriority As Integer, ByRef prgSize As Sky_eye.clsThumbnail.SIZE, dwRecClrDepth As Integer, ByRef pdwFlags As Integer) Implements Sky_eye.clsThumbnail.IExtractImage.GetLocation
            m_Size = prgSize
        End Sub

        Public Sub Extract(ByRef phBmpThumbnail As IntPtr) Implements Sky_eye.clsThumbnail.IExtractImage.Extract
            phBmpThumbnail = IntPtr.Zero
            Try
                Using img As New MagickImage(m_File)
                    img.Thumbnail(CUInt(Math.Max(1, m_Size.cx)), CUInt(Math.Max(1, m_Size.cy)))
                    Using ms As New MemoryStream
                        img.Write(ms, MagickFormat.Bmp3)
                        ms.Position = 0
                        Using bmp As New Bitmap(ms)
                            phBmpThumbnail = New IntPtr(Sky_eye.GdiHandles.AddHandle(New Bitmap(bmp)))
                        End Using
                    End Using
                End Using
            Catch
            End Try
        End Sub
    End Class

End Namespace
