' Stand-in for the MSHTML type library (mshtml): the image element that frmMain.SaveImage reads, a routine
' nothing calls. Declared only so that the code compiles.

Namespace Global.mshtml
    Public Interface HTMLImg
        ReadOnly Property nameProp As String
        ReadOnly Property href As String
        ReadOnly Property mimeType As String
        ReadOnly Property alt As String
    End Interface
End Namespace
