' Stand-in for olepro32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

' An OLE picture over a bitmap handle of GdiHandles.
Friend Class PictureDisp
    Implements stdole.IPictureDisp
    Public Property Handle As Integer Implements stdole.IPictureDisp.Handle
End Class

Partial Module mPrintPreview

    ' mPrintPreview.vb:52
    ''' <summary>A picture (PICTYPE_BITMAP) over the bitmap handle in lpPictDesc.</summary>
    Public Function OleCreatePictureIndirect(ByRef lpPictDesc As tagPICTDESC, ByRef riid As System.Guid, ByVal fPictureOwnsHandle As Integer, ByRef iPic As stdole.IPictureDisp) As Integer
        If lpPictDesc.PicType <> EnumPicType.MM_Bitmap OrElse Not TypeOf GdiHandles.GetHandleObject(lpPictDesc.Handle) Is Bitmap Then Return &H80070057  ' E_INVALIDARG
        iPic = New PictureDisp With {.Handle = lpPictDesc.Handle}
        Return 0
    End Function
End Module
