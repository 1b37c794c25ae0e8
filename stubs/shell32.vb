' Stand-in for shell32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).
' File operations go through System.IO, the folder picker through FolderBrowserDialog, special
' folders through Environment.GetFolderPath, programs through Process.Start; the shell's open of a
' document or an address (ShellOpen) through xdg-open.

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Partial Class clsThumbnail
Partial Class ShellInterop

    ' clsThumbnail.vb:7
    ''' <summary>The desktop folder of the thumbnail stand-in (ThumbnailShellFolder, items are full paths): S_OK.</summary>
    Public Shared Function SHGetDesktopFolder(<Runtime.InteropServices.Out()> ByRef ppshf As IShellFolder) As Integer
        ppshf = New Shell32.ThumbnailShellFolder()
        Return 0
    End Function
End Class
End Class

Partial Module mDrawPicture

    ' mDrawPicture.vb:267
    ''' <summary>nFolder is a CSIDL, whose values Environment.SpecialFolder shares.</summary>
    Public Function SHGetSpecialFolderPath(ByVal hwndOwner As Integer, ByRef lpszPath As String, ByVal nFolder As Integer, ByVal fCreate As Integer) As Integer
        Dim p = Environment.GetFolderPath(CType(nFolder, Environment.SpecialFolder), If(fCreate <> 0, Environment.SpecialFolderOption.Create, Environment.SpecialFolderOption.None))
        If p = "" Then Return 0
        lpszPath = p & vbNullChar
        Return 1
    End Function

    ''' <summary>The paths of a list ended by two nulls; a name with * or ? stands for its matches.</summary>
    Private Function PathList(ByVal list As String) As List(Of String)
        Dim paths As New List(Of String)
        If list Is Nothing Then Return paths
        For Each p In list.Split(ControlChars.NullChar).Where(Function(s) s <> "")
            Dim name = Path.GetFileName(p)
            If name.IndexOfAny({"*"c, "?"c}) >= 0 Then
                Dim dir = Path.GetDirectoryName(p)
                If Directory.Exists(dir) Then paths.AddRange(Directory.GetFileSystemEntries(dir, name))
            Else
                paths.Add(p)
            End If
        Next
        Return paths
    End Function

    Private Sub CopyEntry(ByVal src As String, ByVal dest As String, ByVal move As Boolean)
        If Directory.Exists(src) Then
            If move Then
                Directory.Move(src, dest)
            Else
                My.Computer.FileSystem.CopyDirectory(src, dest, True)
            End If
        ElseIf move Then
            If File.Exists(dest) Then File.Delete(dest)
            File.Move(src, dest)
        Else
            File.Copy(src, dest, True)
        End If
    End Sub

    ' mDrawPicture.vb:388
    ''' <summary>
    ''' FO_MOVE, FO_COPY, FO_DELETE and FO_RENAME on the paths in pFrom (to pTo). Deletes that could
    ''' be undone on Windows delete for good here. Without FOF_NOCONFIRMATION the user is asked
    ''' first; a "No" sets fAnyOperationsAborted. Returns 0, or 2 (not found) / 5 (access) / 1223
    ''' (cancelled) on failure.
    ''' </summary>
    Public Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
        Dim sources = PathList(lpFileOp.pFrom)
        Dim dests = If(lpFileOp.pTo, "").Split(ControlChars.NullChar).Where(Function(s) s <> "").ToList()
        Dim flags = CInt(lpFileOp.fFlags) And &HFFFF
        lpFileOp.fAnyOperationsAborted = 0
        If sources.Count = 0 Then Return 2
        If (flags And FOF_NOCONFIRMATION) = 0 AndAlso lpFileOp.wFunc = FO_DELETE Then
            Dim ask = If(sources.Count = 1, "'" & Path.GetFileName(sources(0)) & "' を削除しますか?", sources.Count & " 個の項目を削除しますか?")
            If MessageBox.Show(ask, "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                lpFileOp.fAnyOperationsAborted = 1
                Return 1223
            End If
        End If
        Try
            For i = 0 To sources.Count - 1
                Dim src = sources(i)
                If Not File.Exists(src) AndAlso Not Directory.Exists(src) Then Return 2
                Select Case lpFileOp.wFunc
                    Case FO_DELETE
                        If Directory.Exists(src) Then Directory.Delete(src, True) Else File.Delete(src)
                    Case FO_RENAME
                        CopyEntry(src, dests(0), True)
                    Case FO_MOVE, FO_COPY
                        Dim dest = dests(If((flags And FOF_MULTIDESTFILES) <> 0, i, 0))
                        If (flags And FOF_MULTIDESTFILES) = 0 AndAlso Directory.Exists(dest) Then dest = Path.Combine(dest, Path.GetFileName(src))
                        CopyEntry(src, dest, lpFileOp.wFunc = FO_MOVE)
                End Select
            Next
        Catch ex As UnauthorizedAccessException
            Return 5
        Catch ex As IOException
            Return If(TypeOf ex Is FileNotFoundException OrElse TypeOf ex Is DirectoryNotFoundException, 2, 5)
        End Try
        Return 0
    End Function

    ' mDrawPicture.vb:436
    ''' <summary>
    ''' The folder picker: FolderBrowserDialog, starting at the folder in lParam (what the callback
    ''' would have selected). Returns the chosen folder's PIDL (CShItem's layout, freed with
    ''' CoTaskMemFree), or zero when cancelled.
    ''' </summary>
    Public Function SHBrowseForFolder(ByRef lpbi As BROWSEINFO) As IntPtr
        Using dlg As New FolderBrowserDialog
            dlg.Description = lpbi.lpszTitle
            dlg.ShowNewFolderButton = (lpbi.ulFlags And &H40) <> 0
            If lpbi.lParam IsNot Nothing Then dlg.SelectedPath = lpbi.lParam.TrimEnd(ControlChars.NullChar)
            Dim owner = Control.FromHandle(New IntPtr(lpbi.hwndOwner))
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return IntPtr.Zero
            lpbi.pszDisplayName = Path.GetFileName(dlg.SelectedPath.TrimEnd(Path.DirectorySeparatorChar))
            Dim desktop As ShellDll.IShellFolder = Nothing, pidl As IntPtr, eaten, attribs As Integer
            ShellDll.SHGetDesktopFolder(desktop)
            desktop.ParseDisplayName(0, IntPtr.Zero, dlg.SelectedPath, eaten, pidl, attribs)
            Return pidl
        End Using
    End Function
End Module

Partial Module mGPSThumbNail

    ' mGPSThumbNail.vb:416
    ''' <summary>Starts lpFile (with its associated program for a document); above 32 on success.</summary>
    Public Function ShellExecute(ByVal hwnd As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpFile As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpParameters As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
        Try
            Dim psi As New ProcessStartInfo(lpFile, If(lpParameters, "").TrimEnd(ControlChars.NullChar)) With {.UseShellExecute = True}
            If Not String.IsNullOrEmpty(lpDirectory) Then psi.WorkingDirectory = lpDirectory.TrimEnd(ControlChars.NullChar)
            Process.Start(psi)
            Return 33
        Catch ex As Exception
            Return 2   ' SE_ERR_FNF
        End Try
    End Function

    ' mGPSThumbNail.vb:417
    ''' <summary>As ShellExecute; with SEE_MASK_NOCLOSEPROCESS (&amp;H40) hProcess is a handle for WaitForSingleObject.</summary>
    Public Function ShellExecuteEX(ByRef SEI As SHELLEXECUTEINFOEx) As Integer
        Try
            Dim psi As New ProcessStartInfo(SEI.lpFile, If(SEI.lpParameters, "").TrimEnd(ControlChars.NullChar)) With {.UseShellExecute = True}
            Dim dir = If(SEI.lpDirectory, "").TrimEnd(ControlChars.NullChar)
            If dir <> "" Then psi.WorkingDirectory = dir
            Dim p = Process.Start(psi)
            SEI.hInstApp = 33
            If (SEI.fMask And &H40) <> 0 AndAlso p IsNot Nothing Then SEI.hProcess = GdiHandles.AddHandle(p)
            Return 1
        Catch ex As Exception
            SEI.hInstApp = 2
            Return 0
        End Try
    End Function
End Module

Partial Module mWPD

    ' mWPD.vb:13
    ''' <summary>The program file that runs lpFile: itself when it is a program, else one on the PATH.</summary>
    Private Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String, ByVal lpResult As StringBuilder) As Integer
        Dim found As String = Nothing
        If File.Exists(lpFile) Then
            found = Path.GetFullPath(lpFile)
        Else
            For Each d In If(Environment.GetEnvironmentVariable("PATH"), "").Split(Path.PathSeparator)
                If d <> "" AndAlso File.Exists(Path.Combine(d, lpFile)) Then found = Path.Combine(d, lpFile) : Exit For
            Next
        End If
        If found Is Nothing Then Return 2
        lpResult.Clear().Append(found)
        Return 42
    End Function
End Module

''' <summary>
''' Stand-in for the shell's open of a document or an address, what Process.Start of one does on
''' Windows (Mono 6 cannot run it through shell execution): the file or address goes to the
''' desktop's xdg-open, without waiting.
''' </summary>
Public Module ShellOpen
    Public Sub StartDocument(ByVal p As Process)
        Process.Start(New ProcessStartInfo("xdg-open", """" & p.StartInfo.FileName & """") With {.UseShellExecute = False})
    End Sub
End Module
