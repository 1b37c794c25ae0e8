' Gets a Windows shell thumbnail bitmap for a file through the shell's COM interfaces.
' GetThumbnailImage starts at the desktop folder and binds to the file's parent directory. It
' parses the file name relative to that directory, asks the directory for the item's
' IExtractImage, then calls GetLocation and Extract with a square target size. The path buffer,
' item ID lists and COM references are released after the attempt whether or not it succeeded. The
' result is the bitmap handle as an Integer, or 0 when no bitmap was produced.
Imports System.Runtime.InteropServices

Public Class clsThumbnail

#Region "ShellInterop"
    Public Class ShellInterop
#If WINDOWS_DLL Then
        ''' <summary>
        ''' Declared only when the WINDOWS_DLL conditional compilation constant is defined;
        ''' GetThumbnailImage relies on it to get the root IShellFolder.
        ''' </summary>
        Public Declare Auto Function SHGetDesktopFolder Lib "shell32.dll" Alias "SHGetDesktopFolder" (<Runtime.InteropServices.Out()> ByRef ppshf As IShellFolder) As Integer
#End If
    End Class
#End Region


#Region "Enums"
    ''' <summary>
    ''' Bit flags that can be combined with Or; GetThumbnailImage passes only ORIGSIZE through
    ''' GetLocation's ByRef pdwFlags.
    ''' </summary>
    Enum IEIFLAG
        ASYNC = &H1
        CACHE = &H2
        ASPECT = &H4
        OFFLINE = &H8
        GLEAM = &H10
        SCREEN = &H20
        ORIGSIZE = &H40
        NOSTAMP = &H80
        NOBORDER = &H100
        QUALITY = &H200
    End Enum
#End Region

#Region "Structures"

    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order when marshaled; GetDisplayNameOf
    ''' fills it.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure STRRET_CSTR
        Public uType As Integer 'uType As STRRET_TYPE is an enum so in theory we could use that, but it is actually a UINT so use that instead
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)>
        Public pOleStr As String ' Always use Unicode
        Public uOffset As Integer
        ''' <summary>
        ''' Marshaled as a fixed inline block of 520 bytes rather than as a reference.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=520)>
        Public strName() As Byte
    End Structure

    ''' <summary>
    ''' Width and height in pixels; GetThumbnailImage sets both to the same value.
    ''' </summary>
    Public Structure SIZE
        Public cx As Integer
        Public cy As Integer
    End Structure

#End Region

#Region "Interfaces"
    ''' <summary>
    ''' COM interop on an IUnknown-based interface maps methods to vtable slots by declaration
    ''' order, so these members must not be reordered, removed or have members inserted between
    ''' them.
    ''' </summary>
    <Runtime.InteropServices.ComImportAttribute()>
    <Runtime.InteropServices.InterfaceTypeAttribute(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)>
    <Runtime.InteropServices.GuidAttribute("000214E6-0000-0000-C000-000000000046")>
    Public Interface IShellFolder

        Sub ParseDisplayName(
                  ByVal hWnd As IntPtr,
                  ByVal pbc As IntPtr,
                  ByVal pszDisplayName As String,
                  ByRef pchEaten As Integer,
                  ByRef ppidl As IntPtr,
                  ByRef pdwAttributes As Integer)

        Sub EnumObjects(
      ByVal hwndOwner As IntPtr,
      <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)>
      ByVal grfFlags As Integer,
      <Runtime.InteropServices.Out()>
      ByRef ppenumIDList As IntPtr)

        Sub BindToObject(
      ByVal pidl As IntPtr,
      ByVal pbcReserved As IntPtr,
      ByRef riid As Guid,
                 ByRef ppvOut As IShellFolder)

        Sub BindToStorage(
      ByVal pidl As IntPtr,
      ByVal pbcReserved As IntPtr,
      ByRef riid As Guid,
      <Runtime.InteropServices.Out()>
      ByVal ppvObj As IntPtr)

        ''' <summary>
        ''' PreserveSig returns the raw result code instead of raising an exception, unlike the Sub
        ''' members, where a failing result becomes an exception.
        ''' </summary>
        <Runtime.InteropServices.PreserveSig()>
        Function CompareIDs(
      ByVal lParam As IntPtr,
      ByVal pidl1 As IntPtr,
      ByVal pidl2 As IntPtr) As Integer

        Sub CreateViewObject(
      ByVal hwndOwner As IntPtr,
      ByRef riid As Guid,
      ByVal ppvOut As Object)

        Sub GetAttributesOf(
      ByVal cidl As Integer,
      ByVal apidl As IntPtr,
      <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)>
      ByRef rgfInOut As Integer)

        Sub GetUIObjectOf(
      ByVal hwndOwner As IntPtr,
      ByVal cidl As Integer,
      ByRef apidl As IntPtr,
      ByRef riid As Guid,
      <Runtime.InteropServices.Out()>
      ByVal prgfInOut As Integer,
                 <Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IUnknown)>
      ByRef ppvOut As Object)

        Sub GetDisplayNameOf(
      ByVal pidl As IntPtr,
      <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)>
      ByVal uFlags As Integer,
                 ByRef lpName As STRRET_CSTR)

        Sub SetNameOf(
      ByVal hwndOwner As IntPtr,
      ByVal pidl As IntPtr,
      <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)>
      ByVal lpszName As String,
      <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.U4)>
      ByVal uFlags As Integer,
      ByRef ppidlOut As IntPtr)

    End Interface

    <Runtime.InteropServices.ComImportAttribute()>
    <Runtime.InteropServices.InterfaceTypeAttribute(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)>
    <Runtime.InteropServices.Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1")>
    Public Interface IExtractImage
        ''' <summary>
        ''' With PreserveSig on these Subs the result code is dropped, so a failure raises no
        ''' exception; the caller detects failure only by the bitmap handle staying zero.
        ''' </summary>
        <Runtime.InteropServices.PreserveSig()> Sub GetLocation(ByVal pszPathBuffer As IntPtr,
                        ByVal cch As Integer, ByRef pdwPriority As Integer,
                        ByRef prgSize As SIZE, ByVal dwRecClrDepth As Integer,
                        ByRef pdwFlags As Integer)
        <Runtime.InteropServices.PreserveSig()> Sub Extract(ByRef phBmpThumbnail As IntPtr)
    End Interface
#End Region

    ''' <summary>
    ''' Byte size of the GetLocation path buffer; half of it is passed as its length in wide characters.
    ''' </summary>
    Private MAX_PATH As Integer = 1024

    Public Function GetThumbnailImage(filePath As String, sizepic As Integer) As Integer
        GetThumbnailImage = Nothing

        Dim ifDesktop As IShellFolder = Nothing
        Dim ifDirectory As IShellFolder = Nothing
        Dim extractor As Object = Nothing
        Dim pidlDirectory As IntPtr = 0
        Dim pidlRelative As IntPtr = 0
        Dim pBuf As IntPtr = 0

        ' These match the interface GUID attributes and tell the shell which interface to return.
        Dim IID_IShellFolder As Object = New Guid("000214E6-0000-0000-C000-000000000046")
        Dim IID_IExtractImage As Object = New Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1")

        Try
            ' The file is parsed relative to its parent folder, so the path is split and the
            ' folder is bound first.
            Dim filepath1 As String = System.IO.Path.GetDirectoryName(filePath)
            Dim fileName As String = System.IO.Path.GetFileName(filePath)

            ShellInterop.SHGetDesktopFolder(ifDesktop)

            ' The desktop parses the absolute directory path into an item ID list that the shell
            ' allocates; it is freed with FreeCoTaskMem after the Try.
            ifDesktop.ParseDisplayName(0, 0, filepath1, 0, pidlDirectory, 0)

            ifDesktop.BindToObject(pidlDirectory, 0, IID_IShellFolder, ifDirectory)

            ifDirectory.ParseDisplayName(0, 0, fileName, 0, pidlRelative, 0)

            ' One item (cidl = 1) is passed, and its IExtractImage is returned in extractor.
            ifDirectory.GetUIObjectOf(0, 1, pidlRelative, IID_IExtractImage, 0, extractor)

            Dim sz As New SIZE
            sz.cx = sizepic
            sz.cy = sizepic

            Dim flags As Integer = IEIFLAG.ORIGSIZE
            Dim hbmp As IntPtr = Nothing

            ' The buffer is MAX_PATH = 1024 bytes and GetLocation is told 1024 \ 2 = 512 wide
            ' characters, at 2 bytes each, so both describe the same space.
            pBuf = Marshal.AllocHGlobal(MAX_PATH)

            Try

                ' GetLocation has to come before Extract because it supplies the requested size sz
                ' and a 32-bit colour depth; flags may be rewritten on return.
                DirectCast(extractor, IExtractImage).GetLocation(pBuf, MAX_PATH \ 2, 0, sz, 32, flags)

                ' Extract writes the bitmap handle into hbmp; if either call throws, the empty
                ' Catch leaves hbmp at zero.
                DirectCast(extractor, IExtractImage).Extract(hbmp)

            Catch ex As Exception

            End Try

            If Not hbmp.Equals(IntPtr.Zero) Then
                GetThumbnailImage = CInt(hbmp)
            Else
                GetThumbnailImage = 0
            End If
        Catch
        End Try

        ' This cleanup sits outside the Try, so it runs after any failure; each pointer is checked
        ' because a failing step may leave it zero.
        If pBuf <> IntPtr.Zero Then
            Marshal.FreeHGlobal(pBuf)
        End If

        If pidlDirectory <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(pidlDirectory)
        End If

        If pidlRelative <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(pidlRelative)
        End If

        ' A failed earlier step can leave any of these still Nothing when they are handed to
        ' mDrawPicture.MRComObject.
        mDrawPicture.MRComObject(ifDesktop, False)
        mDrawPicture.MRComObject(ifDirectory, False)
        mDrawPicture.MRComObject(extractor, False)
        mDrawPicture.MRComObject(IID_IShellFolder, False)
        mDrawPicture.MRComObject(IID_IExtractImage, False)

    End Function

End Class
