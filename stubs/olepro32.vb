' Stand-in for olepro32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mPrintPreview

    ' mPrintPreview.vb:52
    ' Wraps the bitmap handle of lpPictDesc (from GdiHandles) as a picture; the picture keeps the handle.
    Public Function OleCreatePictureIndirect(ByRef lpPictDesc As tagPICTDESC, ByRef riid As System.Guid, ByVal fPictureOwnsHandle As Integer, ByRef iPic As stdole.IPictureDisp) As Integer
        Const E_INVALIDARG As Integer = &H80070057
        If lpPictDesc.PicType <> EnumPicType.MM_Bitmap OrElse TypeOf GdiHandles.GetHandleObject(lpPictDesc.Handle) IsNot Bitmap Then Return E_INVALIDARG
        iPic = New OlePicture(lpPictDesc.Handle)
        Return 0
    End Function
End Module

' The OLE picture object: a bitmap handle of GdiHandles, its size in HIMETRIC (1/100 mm) as OLE gives it.
Public Class OlePicture
    Implements stdole.IPictureDisp

    Private ReadOnly m_Handle As Integer

    Public Sub New(ByVal hBitmap As Integer)
        m_Handle = hBitmap
    End Sub

    Private ReadOnly Property Picture As Bitmap
        Get
            Return TryCast(GdiHandles.GetHandleObject(m_Handle), Bitmap)
        End Get
    End Property

    Public ReadOnly Property Handle As Integer Implements stdole.IPictureDisp.Handle
        Get
            Return m_Handle
        End Get
    End Property

    Public Property hPal As Integer Implements stdole.IPictureDisp.hPal

    Public ReadOnly Property Type As Short Implements stdole.IPictureDisp.Type
        Get
            Return mPrintPreview.EnumPicType.MM_Bitmap
        End Get
    End Property

    Public ReadOnly Property Width As Integer Implements stdole.IPictureDisp.Width
        Get
            Return If(Picture Is Nothing, 0, CInt(Picture.Width * 2540 / Picture.HorizontalResolution))
        End Get
    End Property

    Public ReadOnly Property Height As Integer Implements stdole.IPictureDisp.Height
        Get
            Return If(Picture Is Nothing, 0, CInt(Picture.Height * 2540 / Picture.VerticalResolution))
        End Get
    End Property

    Public Sub Render(hdc As Integer, x As Integer, y As Integer, cx As Integer, cy As Integer, xSrc As Integer, ySrc As Integer, cxSrc As Integer, cySrc As Integer, prcWBounds As IntPtr) Implements stdole.IPictureDisp.Render
        Throw New NotSupportedException("Render")
    End Sub
End Class
