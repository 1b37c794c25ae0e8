' Links the picture list to an external program: it counts how many pictures pass
' IsIDOKEIDOInfoExists, finds the program's executable through the registry, and launches it with
' quoted arguments. BootMapgetPro drives the flow. GetOtherApplicationInstalledPath first locates
' and version-checks the executable. For a selection launch, WriteSelectedPicFilePath then writes
' mapget_photoselection.txt into the current folder, and only after that does ShellExecute run.
' Shared state is read from mDrawPicture (folder mstrPath, names strMyFile, selection
' PicNumStorage and SelectedTotalNum) and from cPublicVar (launch target and picture kind), while
' small helpers trim null-padded buffers, wrap text as RTF, open Shell folders and wait while
' pumping messages.
Option Strict On
Option Explicit On

Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Shell32

Module mGPSThumbNail
#Region "【ローカル変数】"
    ''' <summary>
    ''' Flag for SHELLEXECUTEINFOEx.fMask; with it set, ShellExecuteEx fills hProcess with a handle
    ''' to the started process.
    ''' </summary>
    Public Const SEE_MASK_NOCLOSEPROCESS As Short = &H40S

    ''' <summary>
    ''' Registry API calls return this on success; any other value is an error code.
    ''' </summary>
    Private Const ERROR_SUCCESS As Short = 0
    ''' <summary>
    ''' Value type codes reported by RegEnumValue through lpType; only REG_SZ values are inspected
    ''' for the install path.
    ''' </summary>
    Private Const REG_SZ As Short = 1
    Private Const REG_BINARY As Short = 3
    Private Const REG_DWORD As Short = 4
    ''' <summary>
    ''' Read-only access is enough because the key is only queried and enumerated, never written.
    ''' </summary>
    Private Const KEY_QUERY_VALUE As Int32 = &H1

    ''' <summary>
    ''' Predefined root handle for HKEY_LOCAL_MACHINE, passed as the parent key to RegOpenKeyEx.
    ''' </summary>
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const SW_SHOWNORMAL As Short = 1

    '６１２番マップポイントの文字列追加
    Public Const strSeparatorNew As String = "###############"
    ''' <summary>
    ''' Prefix marking a selection-file entry that CheckstrText converted to RTF, so the reader can
    ''' tell it apart from a plain path.
    ''' </summary>
    Public Const strRichTextFormat As String = "PhotomasterRichTextFormat"
    ''' <summary>
    ''' Lowest accepted executable version, compared against FileVersion with its dots removed in
    ''' GetOtherApplicationInstalledPath.
    ''' </summary>
    Private Const SupportedMapgetProVersion As Integer = 70205
#End Region

#Region "【メソッド群】"
    ''' <summary>
    ''' Counts the pictures in the chosen scope and how many of them pass IsIDOKEIDOInfoExists,
    ''' writes both through the ByRef arguments and returns them as text; e.g. 3 of 10 gives
    ''' "3/10枚". For a target other than All or MM_SelectedThumbNail both counts stay 0 and the
    ''' result is "0/0枚".
    ''' </summary>
    Public Function GetBootTotalGPSPicNum(tmpBootGPSTarget As cPublicVar.EnumBootGPSTarget, tmpAlbumTabIndex As Integer, ByRef TotalGPSPicNum As Integer, ByRef TotalPicNum As Integer) As String
        Dim strFileName As String
        Dim IntCurr As Integer

        ' Reset first so the ByRef outputs never carry counts from an earlier call.
        TotalPicNum = 0
        TotalGPSPicNum = 0

        If tmpBootGPSTarget = cPublicVar.EnumBootGPSTarget.All Then '0
            With frmMakeGPSThumbNail
                ' Maximum equals the loop count, so the one-per-file increment ends exactly at
                ' Maximum.
                .ProgressBar1.Maximum = frmMain.intFileKen
                .ProgressBar1.Value = 0
                ' strMyFile is read from index 1 up to intFileKen.
                For IntCurr = 1 To frmMain.intFileKen
                    strFileName = mDrawPicture.mstrPath & mDrawPicture.strMyFile(IntCurr)
                    TotalPicNum = TotalPicNum + 1

                    If mDrawPicture.IsIDOKEIDOInfoExists(strFileName) <> 0 Then
                        TotalGPSPicNum = TotalGPSPicNum + 1
                    End If
                    .ProgressBar1.Value = .ProgressBar1.Value + 1
                    ' Lets the form repaint the progress bar during a long scan; other UI events
                    ' can also run mid-loop.
                    Application.DoEvents()
                Next IntCurr
                .ProgressBar1.Value = 0
            End With
        ElseIf tmpBootGPSTarget = cPublicVar.EnumBootGPSTarget.MM_SelectedThumbNail Then '2
            With frmMakeGPSThumbNail
                .ProgressBar1.Maximum = mDrawPicture.SelectedTotalNum
                .ProgressBar1.Value = 0
                For IntCurr = 1 To mDrawPicture.SelectedTotalNum
                    ' Each PicNumStorage entry is one below the strMyFile index it refers to,
                    ' hence the +1; e.g. a stored 0 selects strMyFile(1).
                    strFileName = mDrawPicture.mstrPath & mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(IntCurr) + 1)
                    TotalPicNum = TotalPicNum + 1

                    If mDrawPicture.IsIDOKEIDOInfoExists(strFileName) <> 0 Then
                        TotalGPSPicNum = TotalGPSPicNum + 1
                    End If
                    .ProgressBar1.Value = .ProgressBar1.Value + 1
                    Application.DoEvents()
                Next IntCurr
                .ProgressBar1.Value = 0
            End With
        End If
        Return TotalGPSPicNum.ToString & "/" & TotalPicNum.ToString & "枚"
    End Function

    ''' <summary>
    ''' Launches the external program for the current folder or selection. If no valid path is
    ''' found, frmMapgetPro is shown and the lookup is retried only when ReturnDialog is OK. If a
    ''' path is found but a process of that name is already running, the launch is refused.
    ''' Otherwise the main form is minimised and ShellExecute starts the program.
    ''' </summary>
    Public Sub BootMapgetPro()
        Dim strArg As String

        'Mapget ProパスにMapget ProのパスとＥＸＥ名を記録
        Dim sInstallFolder As String
        Dim sSubKey_Mapget As String = "Software\Civil Works\Mapget Pro"
        Dim sMapgetEXE As String = "Mapget Pro.exe"

        ' Empty means no usable path: not registered, file missing, or version too low or
        ' unreadable.
        sInstallFolder = GetOtherApplicationInstalledPath(sSubKey_Mapget, sMapgetEXE)

        If sInstallFolder = String.Empty Then
            frmMapgetPro.ShowDialog()
            If mDrawPicture.ReturnDialog <> DialogResult.OK Then
                Exit Sub
            Else
                sInstallFolder = GetOtherApplicationInstalledPath(sSubKey_Mapget, sMapgetEXE)
                ' File.Exists on an empty string is False, so a path that is still empty after the
                ' dialog also stops here.
                If Not File.Exists(sInstallFolder) Then
                    MessageBox.Show("「Mapget Pro」が見つかりません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If
        Else
            ' GetUbound of the process array is -1 when none is running, so >= 0 means at least
            ' one instance exists.
            If mDrawPicture.GetUbound(System.Diagnostics.Process.GetProcessesByName("Mapget Pro")) >= 0 Then
                'メイン
                MessageBox.Show("「Mapget Proが既に起動しています。起動した状態ではフォトマスターと連携できませんので、手動でMapget Proを閉じたうえで、再試行して下さい。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        frmMain.WindowState = FormWindowState.Minimized

        '612番 GPSマップポイント追加（マルチ画像ファイルパス情報)
        Dim strSelectedPicFilePath As String
        strSelectedPicFilePath = mDrawPicture.mstrPath & "mapget_photoselection.txt"
        ' A selection file from an earlier launch is removed first so no stale list stays in the
        ' folder; a failed delete is ignored.
        If My.Computer.FileSystem.FileExists(strSelectedPicFilePath) Then
            Try
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(strSelectedPicFilePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Catch
            End Try
        End If

        ' A single double-quote character; every argument is wrapped in it so paths with spaces
        ' stay one argument.
        Dim strWork As String = """"
        strArg = strWork & "Sky-eye" & strWork & Space(1)

        Dim strTarget As String
        ' Picture kind UnDefined maps to "GPS"; every other kind maps to "ALL".
        If cPublicVar.m_BootGPSPicKind = cPublicVar.EnumBootGPSPicKind.UnDefined Then
            strTarget = "GPS"
        Else
            strTarget = "ALL"
        End If


        ' Both handled targets append the quoted kind and the quoted folder, each followed by a
        ' space; for any other target only the first quoted token is passed.
        If cPublicVar.m_BootGPSTarget = cPublicVar.EnumBootGPSTarget.All Then
            strArg = strArg & strWork & strTarget & strWork & Space(1) & strWork & mDrawPicture.mstrPath & strWork & Space(1)
        ElseIf cPublicVar.m_BootGPSTarget = cPublicVar.EnumBootGPSTarget.MM_SelectedThumbNail Then
            ' The list is written before ShellExecute, so it already exists when the launched
            ' program starts.
            WriteSelectedPicFilePath(strSelectedPicFilePath)
            strArg = strArg & strWork & strTarget & strWork & Space(1) & strWork & mDrawPicture.mstrPath & strWork & Space(1) '※マルチの時も今までと同じように親フォルダを渡す。フォトマスター側でmapget_photoselection.txtを使用する。
        End If

        'メイン
        ShellExecute(frmMain.Handle.ToInt32, "open", sInstallFolder, strArg, vbNullString, SW_SHOWNORMAL)
    End Sub
    ''' <summary>
    ''' Writes the selection file in Shift_JIS: the count on the first line, then for each selected
    ''' picture its full path (RTF-wrapped by CheckstrText when needed) followed by the separator
    ''' line, so two pictures give five lines. On any exception the writer is closed and the partial
    ''' file deleted, so no incomplete list remains.
    ''' </summary>
    Private Sub WriteSelectedPicFilePath(tmpFilePath As String)
        Dim strSelectedFilePath As String
        Dim mySW As StreamWriter = Nothing

        Try
            ' False overwrites an existing file instead of appending to it.
            mySW = New StreamWriter(tmpFilePath, False, Encoding.GetEncoding("shift_jis"))
            '自分の枚数を出力
            mySW.WriteLine(mDrawPicture.SelectedTotalNum.ToString)


            For lngCnt As Integer = 1 To mDrawPicture.SelectedTotalNum
                strSelectedFilePath = mDrawPicture.mstrPath & mDrawPicture.strMyFile(mDrawPicture.PicNumStorage(lngCnt) + 1)
                mySW.WriteLine(CheckstrText(strSelectedFilePath))
                mySW.WriteLine(strSeparatorNew)
            Next lngCnt

            mySW.Close()
            mySW = Nothing
        Catch ex As Exception
            If Not mySW Is Nothing Then
                mySW.Close()
                mySW = Nothing
            End If
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(tmpFilePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the subkey under HKEY_LOCAL_MACHINE, walks its values and, for a REG_SZ value named
    ''' "InstalledPath", builds that folder plus FileName, stopping at the first such path whose
    ''' file exists. The result is then cleared unless its file version passes the check. Returns
    ''' String.Empty when the key cannot be opened, no value matches, or the check fails.
    ''' </summary>
    Public Function GetOtherApplicationInstalledPath(SUBKEY As String, FileName As String) As String
        Dim hKey As Integer
        Dim retval As Int32
        Dim tmp As String
        Dim cbData As Integer
        Dim cbValueName As Integer
        Dim ValueName As String
        Dim DataField() As Byte
        Dim lpType As Integer
        Dim dwReserved As Integer
        Dim i As Integer
        Dim numValues As Integer
        Dim index As Integer

        Dim rtn As String = String.Empty

        retval = RegOpenKeyEx(HKEY_LOCAL_MACHINE, SUBKEY, 0, KEY_QUERY_VALUE, hKey)

        dwReserved = 0
        index = 0
        lpType = 0

        ' Enumeration runs only when the key opened; that handle is closed after the loop.
        If retval = ERROR_SUCCESS Then

            ' Only the value count is requested, written through the address of numValues. Zero
            ' arguments ask for nothing.
            ' The pointer of the stand-in points at a copy of numValues: the count is read back from it.
            Dim pNumValues As Integer = mDrawPicture.PointerOfInteger(numValues)
            retval = RegQueryInfoKeyV3(hKey, vbNullString, 0, 0, 0, 0, _
                                 0, pNumValues, _
                                0, 0, 0, 0)
            numValues = Marshal.ReadInt32(New IntPtr(pNumValues))

            ' A 256-byte data buffer is allocated once and reused for every value.
            cbData = 256

            ReDim DataField(cbData - 1)

            ' With zero values the loop body never runs and rtn stays empty.
            For i = 0 To numValues - 1
                ' RegEnumValue overwrites both length variables with the actual sizes, so they are
                ' reset to the buffer capacity before each call.
                cbValueName = 256
                ValueName = New String(ControlChars.NullChar, cbValueName)
                cbData = 256

                retval = RegEnumValue(hKey, index, ValueName, _
                                          cbValueName, dwReserved, lpType, _
                                          DataField(0), cbData)

                If retval = ERROR_SUCCESS Then
                    If lpType = REG_SZ Then
                        Dim fld As String = gGetStrFromBuffer(ValueName)
                        ' The whole 256-byte buffer is decoded, then cut at the first null so only
                        ' the value's own text remains.
                        tmp = System.Text.Encoding.GetEncoding("Shift_JIS").GetString(DataField)
                        tmp = gGetStrFromBuffer(tmp)
                        If fld = "InstalledPath" Then
                            ' A separator is added only when missing; e.g. "C:\App" and "C:\App\"
                            ' both become "C:\App\" before the file name is appended.
                            If tmp.Substring(tmp.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
                                tmp &= mDrawPicture.strPathSeparatorChar
                            End If
                            tmp &= FileName
                            If File.Exists(tmp) Then
                                rtn = tmp
                                Exit For
                            End If
                        End If
                    End If
                End If
                ' index advances in step with i, so each value is requested once by position.
                index += 1
            Next

            retval = RegCloseKey(hKey)

        End If

        'Verify Mapget Pro Version 
        Try
            ' An empty rtn, or a file without version info, makes this block throw, and the Catch
            ' leaves rtn empty either way.
            Dim sModuleVerInfo As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(rtn).FileVersion

            Dim VirsionParam As Integer = CType(sModuleVerInfo.Replace(".", String.Empty), Integer)
            If VirsionParam < SupportedMapgetProVersion Then
                rtn = String.Empty
            End If
        Catch ex As Exception
            rtn = String.Empty
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Returns the text before the first null character, for buffers filled by native calls; e.g.
    ''' "abc" followed by nulls gives "abc", and text without a null is returned whole.
    ''' </summary>
    Public Function gGetStrFromBuffer(sString As String) As String

        If sString = String.Empty Then
            Return String.Empty
        End If

        Dim intpos As Integer = sString.IndexOf(ControlChars.NullChar)
        If intpos >= 0 Then
            Return sString.Substring(0, intpos)
        Else
            Return sString
        End If

    End Function
    ''' <summary>
    ''' ＧＰＳマップポイント追加（マルチ対応）
    ''' </summary>
    ''' <param name="strText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckstrText(strText As String) As String
        ' When cCheckShiftJIF.CheckShiftJIS returns False, the text goes through a temporary
        ' RichTextBox and its Rtf output, prefixed with strRichTextFormat, is returned. RTF stores
        ' characters as escapes, so the value survives being written as Shift_JIS. Otherwise the
        ' text comes back unchanged.
        Dim tempRTB As New System.Windows.Forms.RichTextBox
        If Not cCheckShiftJIF.CheckShiftJIS(strText) Then
            tempRTB.Text = strText
            Dim rtfString As String = strRichTextFormat & tempRTB.Rtf
            tempRTB.Dispose()
            Return rtfString
        Else
            Return strText
        End If
    End Function

    ''' <summary>
    ''' Calls NameSpace late-bound on a Shell.Application COM object and returns the result as
    ''' Shell32.Folder. The CreateObject instance only supplies the type; a second instance is made
    ''' with Activator and released by MRComObject after the call, while the returned Folder stays
    ''' in use.
    ''' </summary>
    Public Function GetShell32NameSpace(folder As Object) As Shell32.Folder
        Dim StrProgID As String = "Shell.Application"
        Dim Type As System.Type = CreateObject(StrProgID).GetType()
        Dim retval As Object = Activator.CreateInstance(Type)
        GetShell32NameSpace = CType(Type.InvokeMember("NameSpace", System.Reflection.BindingFlags.InvokeMethod, Nothing, retval, New Object() {folder}), Shell32.Folder)
        mDrawPicture.MRComObject(retval)
    End Function

    ''' <summary>
    ''' Waits st milliseconds without freezing the UI: MsgWaitForMultipleObjects with no handles
    ''' sleeps until input arrives or the remaining time runs out. A return of 0 means input
    ''' arrived, so DoEvents handles it and the loop waits again for what is left. For example, st =
    ''' 500 loops until 500 ms after the call. Errors are shown in a message box instead of being
    ''' raised.
    ''' </summary>
    Public Sub WaitTime(st As Integer) ' 1/1000秒
        Try
            Dim t As DateTime = DateTime.Now.AddMilliseconds(st)
            While t >= DateTime.Now
                Dim retVal As Integer
                ' The timeout is recomputed from the deadline on each pass, so time spent in
                ' DoEvents is not added on top.
                retVal = mDrawPicture.MsgWaitForMultipleObjects(0, 0, 0, CInt(t.Subtract(DateTime.Now).TotalMilliseconds), 255)
                If retVal = 0 Then    'マウス，キーボード入力
                    Application.DoEvents()
                End If
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Sky-eye", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region "【構造体】"

    ''' <summary>
    ''' Layout for ShellExecuteEx, with handles and pointers held as 32-bit Integer fields; cbSize
    ''' must hold the structure size before the call, and hProcess is filled only when fMask
    ''' includes SEE_MASK_NOCLOSEPROCESS.
    ''' </summary>
    Public Structure SHELLEXECUTEINFOEx
        Dim cbSize As Integer
        Dim fMask As Integer
        Dim hwnd As Integer
        Dim lpVerb As String
        Dim lpFile As String
        Dim lpParameters As String
        Dim lpDirectory As String
        Dim nShow As Integer
        Dim hInstApp As Integer
        Dim lpIDList As Integer
        Dim lpClass As String
        Dim hkeyClass As Integer
        Dim dwHotKey As Integer
        Dim hIcon As Integer
        Dim hProcess As Integer
    End Structure

#End Region

#Region "【Declare定数宣言】"
#If WINDOWS_DLL Then
    ''' <summary>
    ''' ANSI RegQueryInfoKey with every pointer parameter declared as a by-value Integer, so callers
    ''' pass raw addresses.
    ''' </summary>
    Private Declare Function RegQueryInfoKeyV3 Lib "advapi32.dll" Alias "RegQueryInfoKeyA" _
       (ByVal hKey As Integer, _
        ByVal lpClass As String, _
        ByVal lpcbClass As Integer, _
        ByVal lpReserved As Integer, _
        ByVal lpcSubKeys As Integer, _
        ByVal lpcbMaxSubKeyLen As Integer, _
        ByVal lpcbMaxClassLen As Integer, _
        ByVal lpcValues As Integer, _
        ByVal lpcbMaxValueNameLen As Integer, _
        ByVal lpcbMaxValueLen As Integer, _
        ByVal lpcbSecurityDescriptor As Integer, _
        ByVal lpftLastWriteTime As Integer) As Integer

    ' 1 set * reg_value
    Private Declare Function RegOpenKeyEx Lib "ADVAPI32" Alias _
                        "RegOpenKeyExA" (ByVal hKey As Integer, _
                                        ByVal lpSubKey As String, _
                                        ByVal ulOptions As Integer, _
                                        ByVal samDesired As Integer, _
                                        ByRef phkResult As Integer) As Integer

    ' 2 set * reg_variables
    Private Declare Function RegEnumValue Lib "ADVAPI32" Alias _
                        "RegEnumValueA" (ByVal hKey As Integer, _
                                        ByVal dwIndex As Integer, _
                                        ByRef lpValueName As String, _
                                        ByRef lpcbValueName As Integer, _
                                        ByVal lpReserved As Integer, _
                                        ByRef lpType As Integer, _
                                        ByRef lpData As Byte, _
                                        ByRef lpcbData As Integer) As Integer

    ' 3 reg_close
    Private Declare Function RegCloseKey Lib "ADVAPI32" (ByVal hKey As Integer) As Integer

    '611番 Mapget Pro連動機能
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteW" (ByVal hwnd As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpFile As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpParameters As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Takes SHELLEXECUTEINFOEx by reference so the call can write hInstApp and hProcess back.
    ''' </summary>
    Public Declare Function ShellExecuteEX Lib "shell32.dll" Alias "ShellExecuteEx" (ByRef SEI As SHELLEXECUTEINFOEx) As Integer
#End If


#End Region

End Module
