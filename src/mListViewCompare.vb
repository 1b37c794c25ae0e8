' Sorts a Win32 ListView of shell items and reads or sets item text through raw ListView messages.
' ListView_SortItems sends LVM_SORTITEMS with a comparer such as ListViewCompareProc. That
' comparer resolves each item's lParam through GdiHandles and asks m_isfParentFolder to compare
' the results, so that folder must be set before a sort. m_colPidlRels holds item IDs that
' ClearListView frees before emptying the control, and sort flags, including SORT_DESCENDING,
' travel in lParamSort.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Module mListViewCompare

    ''' <summary>
    ''' Signature ListView calls during LVM_SORTITEMS: a negative, zero or positive result places
    ''' the first item before, level with, or after the second.
    ''' </summary>
    Public Delegate Function ListViewCompareProcDelegate(lParam1 As Integer,
        ByVal lParam2 As Integer, ByVal lParamSort As Integer) As Integer

    Public m_colPidlRels As ArrayList = New ArrayList()
    Public m_isfParentFolder As ShellDll.IShellFolder

    Public newProcAddrListView As ListViewCompareProcDelegate

    Public Const LVIF_PARAM As Integer = &H4
    Public Const LVIF_TEXT As Integer = &H1
    Public Const LVM_FIRST As Integer = &H1000
    Public Const LVM_SETITEM As Integer = LVM_FIRST + 6
    Public Const LVM_SORTITEMS As Integer = LVM_FIRST + 48
    Public Const LVM_GETITEMTEXT As Integer = LVM_FIRST + 45
    Public Const LVM_SETITEMTEXT As Integer = LVM_FIRST + 46

    <StructLayout(LayoutKind.Sequential)> Public Structure LVITEM
        Public mask As Integer
        Public iItem As Integer
        Public iSubItem As Integer
        Public state As Integer
        Public stateMask As Integer
        Public pszText As Integer
        Public cchTextMax As Integer
        Public iImage As Integer
        Public lParam As Integer
        Public iIndent As Integer
    End Structure

    ''' <summary>
    ''' Frees each PIDL in m_colPidlRels, drops the collection, then removes all columns and items
    ''' from the control.
    ''' </summary>
    Public Sub ClearListView(ByVal objLV As ListView)
        For Each oPidl As IntPtr In m_colPidlRels
            mDrawPicture.FreePIDL(oPidl)
        Next oPidl

        m_colPidlRels = Nothing

        objLV.Columns.Clear()
        objLV.Items.Clear()
    End Sub
    ''' <summary>
    ''' Masks off the sign bit (SORT_DESCENDING) so only the column and other flags reach
    ''' CompareIDs. The comparison result is taken from the low word of the HRESULT via LOWORD, and
    ''' descending order negates it; e.g. -1 becomes 1. A failed HRESULT leaves iRet at 0, treating
    ''' the pair as equal.
    ''' </summary>
    Public Function ListViewCompareProc(ByVal lParam1 As Integer, ByVal lParam2 As Integer, ByVal lParamSort As Integer) As Integer

        Dim hr As Integer
        Dim iRet As Integer

        '&H7FFFFFFFはintegerのMAX値。VB6.0ではLongの値。
        hr = m_isfParentFolder.CompareIDs(CType(lParamSort And &H7FFFFFFF, IntPtr),
                                          CType(GdiHandles.GetHandleObject(lParam1), IntPtr),
                                          CType(GdiHandles.GetHandleObject(lParam2), IntPtr))
        If (hr >= 0) Then
            If ((lParamSort And SORT_DESCENDING) = 0) Then
                iRet = LOWORD(hr)
            Else
                iRet = LOWORD(hr) * -1
            End If
        End If
        ListViewCompareProc = iRet

    End Function
    ''' <summary>
    ''' Reads the text of subitem 1 of item lngIndex into a 33-byte buffer (tmpwork(32) holds 33
    ''' bytes, and cchTextMax is set to that). LVM_GETITEMTEXT returns the number of characters
    ''' copied; that many bytes are moved into a string and cut at the first null by
    ''' GetStrFromBufferA. A return of 0 gives String.Empty.
    ''' </summary>
    Public Function ListView_GetListItem(ByVal lngIndex As Integer, ByVal hwnd As Integer) As String
        Dim tmpLvItem As LVITEM
        Dim tmpwork(32) As Byte
        Dim tmplng As Integer

        tmpLvItem.mask = LVIF_TEXT
        tmpLvItem.iSubItem = 1
        tmpLvItem.pszText = mDrawPicture.PointerOfByte(tmpwork(0))
        tmpLvItem.cchTextMax = mDrawPicture.GetUbound(tmpwork) + 1

        tmplng = SendMessageLVITEM(hwnd, LVM_GETITEMTEXT, lngIndex, tmpLvItem)
        If tmplng > 0 Then
            Dim tmpbuf As String = New String(ControlChars.NullChar, tmplng)
            MoveMemoryStr(tmpbuf, tmpwork(0), tmplng)
            Return mDrawPicture.GetStrFromBufferA(tmpbuf)
        Else
            Return String.Empty
        End If

    End Function
    ''' <summary>
    ''' Returns a Short, so the value handed back is signed.
    ''' </summary>
    Private Function LOWORD(ByRef dwValue As Integer) As Short
        Dim LOWORD_Ret As Short
        LOWORD_Ret = 0
        TV.MoveMemory(LOWORD_Ret, dwValue, 2)
        LOWORD = LOWORD_Ret
    End Function
    ''' <summary>
    ''' Sends LVM_SETITEM with the caller's LVITEM; a nonzero reply means success.
    ''' </summary>
    Public Function ListView_SetItem(ByVal hWnd As Integer,
        ByRef pItem As LVITEM) As Boolean

        Dim ListView_SetItem_Ret As Boolean
        ListView_SetItem_Ret = SendMessageLVITEM(hWnd, LVM_SETITEM,
                                                 0, pItem) <> 0

        ListView_SetItem = ListView_SetItem_Ret
    End Function
    ''' <summary>
    ''' LVM_SORTITEMS passes wParam unchanged as lParamSort to every comparer call and calls the
    ''' delegate, marshalled as a function pointer, for each comparison.
    ''' </summary>
    Public Function ListView_SortItems(ByVal hwndLV As Integer,
        ByRef pfnCompare As ListViewCompareProcDelegate,
        ByRef lParamSort As Integer) As Integer

        ListView_SortItems = SendMessageDelegate(hwndLV, LVM_SORTITEMS, lParamSort, pfnCompare)


    End Function
    ''' <summary>
    ''' HRESULT rule: any non-negative value, including S_FALSE, counts as success.
    ''' </summary>
    Public Function SUCCEEDED(ByVal hr As Integer) As Boolean
        If hr >= 0 Then
            SUCCEEDED = True
        Else
            SUCCEEDED = False
        End If
    End Function

    ''' <summary>
    ''' Sign bit of lParamSort; ListViewCompareProc negates results when it is set and masks it off
    ''' before CompareIDs.
    ''' </summary>
    Public Const SORT_DESCENDING As Integer = &H80000000

#If WINDOWS_DLL Then
    ''' <summary>
    ''' ANSI SendMessage taking LVITEM by reference, so the control can write fields back into it.
    ''' </summary>
    Private Declare Function SendMessageLVITEM Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As Integer,
        ByVal wMsg As Integer,
        ByVal wParam As Integer,
        ByRef lParam As mListViewCompare.LVITEM) As Integer
    Private Declare Function SendMessageDelegate Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As Integer,
        ByVal wMsg As Integer,
        ByVal wParam As Integer,
        ByVal lParam As ListViewCompareProcDelegate) As Integer
    Private Declare Function lstrlenA Lib "kernel32" (ByRef lpString As Byte) As Integer
    ''' <summary>
    ''' Copies bytes into a String passed by reference; ANSI marshalling turns the bytes back into
    ''' characters on return.
    ''' </summary>
    Private Declare Sub MoveMemoryStr Lib "kernel32" Alias "RtlMoveMemory" (ByRef pDest As String, ByRef pSource As Byte, ByVal dwLength As Integer)
#End If


End Module
