Namespace My

    ' What Visual Studio generates from the project's application settings: frmMain (its default
    ' instance) is the main form, and the program ends when it closes.
    Partial Friend Class MyApplication

        Private Declare Function dlopen Lib "libdl.so.2" (ByVal file As String, ByVal mode As Integer) As IntPtr

        <Global.System.Diagnostics.DebuggerStepThrough()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' Magick.NET's native part carries its own GLib, Cairo and Fontconfig. Under Mono it is loaded
            ' after GDI+, its own calls bound inside it first (RTLD_LAZY Or RTLD_DEEPBIND), so neither copy
            ' takes the other's calls (else GLib aborts the process or Cairo crashes).
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Using New System.Drawing.Bitmap(1, 1)
                End Using
                dlopen(IO.Path.Combine(Me.Info.DirectoryPath, "Magick.Native-Q8-" & Runtime.InteropServices.RuntimeInformation.ProcessArchitecture.ToString.ToLower & ".dll"), 9)
            End If
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Sky_eye.frmMain
            Dim handle As IntPtr = Me.MainForm.Handle
        End Sub
    End Class
End Namespace
