' Every test class starts the way the program starts: Magick.NET's native part is loaded first
' (see My.MyApplication), so that forms and Magick.NET can share the test process.
Public MustInherit Class ProgramTest
    Shared Sub New()
        ImagingCommon.LoadMagickNative()
    End Sub
End Class
