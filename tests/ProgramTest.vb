' Every test class starts the way the program starts: Magick.NET's native part is loaded first
' (see My.MyApplication), so that forms and Magick.NET can share the test process.
' Each test keeps the program's settings in a folder of its own: the program keeps them under the
' application-data folder, which Mono takes from XDG_CONFIG_HOME. When the test ends (xunit calls
' Dispose after each test) XDG_CONFIG_HOME is put back and the folders made for the test deleted.
Public MustInherit Class ProgramTest
    Implements IDisposable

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

    Private ReadOnly OldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly Made As New List(Of String)

    Protected Sub New()
        Me.New(Nothing)
    End Sub

    ' settings: the folder XDG_CONFIG_HOME names during the test; none gives a new one.
    Protected Sub New(ByVal settings As String)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", If(settings, NewTempFolder("skyeye-config-")))
    End Sub

    ' A new folder under the temporary folder, with a separator at the end; deleted when the test ends.
    Protected Function NewTempFolder(ByVal prefix As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Made.Add(folder)
        Return folder & Path.DirectorySeparatorChar
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", OldConfig)
        For Each folder As String In Made
            Try
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            Catch ex As IOException
                ' Left when Mono still holds a file in it open.
            Catch ex As UnauthorizedAccessException
            End Try
        Next
    End Sub
End Class
