' Stand-in for ole32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mDrawPicture

    ' mDrawPicture.vb:434
    ''' <summary>Frees the PIDL of SHBrowseForFolder.</summary>
    Public Sub CoTaskMemFree(ByVal pv_Renamed As IntPtr)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(pv_Renamed)
    End Sub
End Module
