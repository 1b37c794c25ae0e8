' Every test class starts the way the program starts: Magick.NET's native part is loaded first
' (see My.MyApplication), so that forms and Magick.NET can share the test process.
Public MustInherit Class ProgramTest
    Shared Sub New()
        ImagingCommon.LoadMagickNative()
    End Sub

    ' The image that Mono's clipboard holds for other programs, which it renders only when one asks
    ' (the same process cannot ask its own X selection for it).
    Protected Shared Function HeldClipboardImage() As Image
        Dim x11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim held As Object = x11.GetField("Clipboard", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return CType(held.GetType().GetField("image_source", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(held), Image)
    End Function
End Class
