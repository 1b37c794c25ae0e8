' Stand-in for advapi32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' The registry is Microsoft.Win32.Registry (Mono keeps one of its own); an HKEY is a handle of
' GdiHandles standing for a RegistryKey.

Imports Microsoft.Win32

Partial Module mGPSThumbNail

    Private Function RegKeyOf(ByVal hKey As Integer) As RegistryKey
        Select Case hKey
            Case &H80000000 : Return Registry.ClassesRoot
            Case &H80000001 : Return Registry.CurrentUser
            Case &H80000002 : Return Registry.LocalMachine
            Case &H80000003 : Return Registry.Users
        End Select
        Return TryCast(GdiHandles.GetHandleObject(hKey), RegistryKey)
    End Function

    ' mGPSThumbNail.vb:379
    ''' <summary>Of what is asked, the value count (lpcValues, an address as View2's PointerOfInteger gives) is given.</summary>
    Private Function RegQueryInfoKeyV3(ByVal hKey As Integer, ByVal lpClass As String, ByVal lpcbClass As Integer, ByVal lpReserved As Integer, ByVal lpcSubKeys As Integer, ByVal lpcbMaxSubKeyLen As Integer, ByVal lpcbMaxClassLen As Integer, ByVal lpcValues As Integer, ByVal lpcbMaxValueNameLen As Integer, ByVal lpcbMaxValueLen As Integer, ByVal lpcbSecurityDescriptor As Integer, ByVal lpftLastWriteTime As Integer) As Integer
        Dim key = RegKeyOf(hKey)
        If key Is Nothing Then Return 6   ' ERROR_INVALID_HANDLE
        If lpcValues <> 0 Then Runtime.InteropServices.Marshal.WriteInt32(New IntPtr(lpcValues), key.ValueCount)
        Return 0
    End Function

    ' mGPSThumbNail.vb:394
    Private Function RegOpenKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
        Dim parent = RegKeyOf(hKey)
        If parent Is Nothing Then Return 6
        Dim key = parent.OpenSubKey(lpSubKey)
        If key Is Nothing Then Return 2    ' ERROR_FILE_NOT_FOUND
        phkResult = GdiHandles.AddHandle(key)
        Return 0
    End Function

    ' mGPSThumbNail.vb:402
    ''' <summary>
    ''' The name, type and data of the value at dwIndex. The caller passes the first byte of its
    ''' data buffer ByRef; the data goes into the bytes from there on, up to lpcbData bytes.
    ''' </summary>
    Private Function RegEnumValue(ByVal hKey As Integer, ByVal dwIndex As Integer, ByRef lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
        Dim key = RegKeyOf(hKey)
        If key Is Nothing Then Return 6
        Dim names = key.GetValueNames()
        If dwIndex < 0 OrElse dwIndex >= names.Length Then Return 259   ' ERROR_NO_MORE_ITEMS
        Dim name = names(dwIndex)
        lpValueName = name & vbNullChar
        lpcbValueName = name.Length
        Dim kind = key.GetValueKind(name)
        lpType = If(kind = RegistryValueKind.String, 1, If(kind = RegistryValueKind.DWord, 4, 3))
        Dim data = If(kind = RegistryValueKind.String, Text.Encoding.GetEncoding("Shift_JIS").GetBytes(CStr(key.GetValue(name)) & vbNullChar), New Byte() {})
        If data.Length > lpcbData Then Return 234   ' ERROR_MORE_DATA
        For i = 0 To data.Length - 1
            Runtime.CompilerServices.Unsafe.Add(lpData, i) = data(i)
        Next
        lpcbData = data.Length
        Return 0
    End Function

    ' mGPSThumbNail.vb:413
    Private Function RegCloseKey(ByVal hKey As Integer) As Integer
        Dim key = TryCast(GdiHandles.RemoveHandle(hKey), RegistryKey)
        If key Is Nothing Then Return 6
        key.Close()
        Return 0
    End Function
End Module
