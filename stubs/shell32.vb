' Stand-in for shell32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Imports System.Runtime.InteropServices
Imports System.Text
Partial Class clsThumbnail
Partial Class ShellInterop

    ' clsThumbnail.vb:7
    Public Shared Function SHGetDesktopFolder(<Runtime.InteropServices.Out()> ByRef ppshf As IShellFolder) As Integer
        Throw New NotImplementedException("SHGetDesktopFolder")
    End Function
End Class
End Class

Partial Module mDrawPicture

    ' mDrawPicture.vb:267
    Public Function SHGetSpecialFolderPath(ByVal hwndOwner As Integer, ByRef lpszPath As String, ByVal nFolder As Integer, ByVal fCreate As Integer) As Integer
        Throw New NotImplementedException("SHGetSpecialFolderPath")
    End Function

    ' mDrawPicture.vb:319
    Public Function SHGetPathFromIDList(ByVal pidl As Integer, ByRef lpszPath As String) As Integer
        Throw New NotImplementedException("SHGetPathFromIDList")
    End Function

    ' mDrawPicture.vb:388
    Public Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
        Throw New NotImplementedException("SHFileOperation")
    End Function

    ' mDrawPicture.vb:436
    Public Function SHBrowseForFolder(ByRef lpbi As BROWSEINFO) As Integer
        Throw New NotImplementedException("SHBrowseForFolder")
    End Function
End Module

Partial Module mGPSThumbNail

    ' mGPSThumbNail.vb:416
    Public Function ShellExecute(ByVal hwnd As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpFile As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpParameters As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
        Throw New NotImplementedException("ShellExecute")
    End Function

    ' mGPSThumbNail.vb:417
    Public Function ShellExecuteEX(ByRef SEI As SHELLEXECUTEINFOEx) As Integer
        Throw New NotImplementedException("ShellExecuteEX")
    End Function
End Module

Partial Module mWPD

    ' mWPD.vb:13
    Private Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As StringBuilder) As Integer
        Throw New NotImplementedException("FindExecutable")
    End Function
End Module
