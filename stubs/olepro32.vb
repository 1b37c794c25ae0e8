' Stand-in for olepro32.dll, which the program called through Declare on Windows: the functions it calls,
' under the names and parameter forms of its Declares (kept in the source inside #If WINDOWS_DLL).

Partial Module mPrintPreview

    ' mPrintPreview.vb:52
    Public Function OleCreatePictureIndirect(ByRef lpPictDesc As tagPICTDESC, ByRef riid As System.Guid, ByVal fPictureOwnsHandle As Integer, ByRef iPic As stdole.IPictureDisp) As Integer
        Throw New NotImplementedException("OleCreatePictureIndirect")
    End Function
End Module
