' Stand-in for advapi32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mGPSThumbNail

    ' mGPSThumbNail.vb:379
    Private Function RegQueryInfoKeyV3(ByVal hKey As Integer,  ByVal lpClass As String,  ByVal lpcbClass As Integer,  ByVal lpReserved As Integer,  ByVal lpcSubKeys As Integer,  ByVal lpcbMaxSubKeyLen As Integer,  ByVal lpcbMaxClassLen As Integer,  ByVal lpcValues As Integer,  ByVal lpcbMaxValueNameLen As Integer,  ByVal lpcbMaxValueLen As Integer,  ByVal lpcbSecurityDescriptor As Integer,  ByVal lpftLastWriteTime As Integer) As Integer
        Throw New NotImplementedException("RegQueryInfoKeyV3")
    End Function

    ' mGPSThumbNail.vb:394
    Private Function RegOpenKeyEx(ByVal hKey As Integer,  ByVal lpSubKey As String,  ByVal ulOptions As Integer,  ByVal samDesired As Integer,  ByRef phkResult As Integer) As Integer
        Throw New NotImplementedException("RegOpenKeyEx")
    End Function

    ' mGPSThumbNail.vb:402
    Private Function RegEnumValue(ByVal hKey As Integer,  ByVal dwIndex As Integer,  ByRef lpValueName As String,  ByRef lpcbValueName As Integer,  ByVal lpReserved As Integer,  ByRef lpType As Integer,  ByRef lpData As Byte,  ByRef lpcbData As Integer) As Integer
        Throw New NotImplementedException("RegEnumValue")
    End Function

    ' mGPSThumbNail.vb:413
    Private Function RegCloseKey(ByVal hKey As Integer) As Integer
        Throw New NotImplementedException("RegCloseKey")
    End Function
End Module
