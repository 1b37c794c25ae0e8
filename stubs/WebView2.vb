' Stand-in for the browser control Microsoft.Web.WebView2 (WinForms.WebView2 and Core.CoreWebView2)
' that frmGoogleMap shows its map page in. Its engine exists only on Windows, so this control runs no
' page: it shows the source of the page it is given as plain text in a read-only text box, raises the
' events the code waits for, answers every script with JSON null (a script that posts a message gets
' a null message back), and answers Page.captureScreenshot with a PNG of the control as it is drawn.

Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Namespace Global.Microsoft.Web.WebView2.Core

    Public Class CoreWebView2InitializationCompletedEventArgs
        Inherits EventArgs
        Public Property IsSuccess As Boolean
    End Class

    Public Class CoreWebView2ScriptDialogOpeningEventArgs
        Inherits EventArgs
        Public Property Message As String
    End Class

    Public Class CoreWebView2WebMessageReceivedEventArgs
        Inherits EventArgs
        Private ReadOnly m_Message As String
        Friend Sub New(message As String)
            m_Message = message
        End Sub
        Public Function TryGetWebMessageAsString() As String
            Return m_Message
        End Function
    End Class

    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Friend Sub New(success As Boolean)
            IsSuccess = success
        End Sub
        Public ReadOnly Property IsSuccess As Boolean
    End Class

    Public Class CoreWebView2Settings
        Public Property IsZoomControlEnabled As Boolean = True
    End Class

    Public Class CoreWebView2Environment
        ''' <summary>
        ''' Returns at once and ignores both folders and the options in this stub, unlike WebView2,
        ''' which builds the environment from them.
        ''' </summary>
        Public Shared Function CreateAsync(browserExecutableFolder As String, userDataFolder As String, options As Object) As Task(Of CoreWebView2Environment)
            Return Task.FromResult(New CoreWebView2Environment)
        End Function
    End Class

    Public Class CoreWebView2
        Private ReadOnly m_View As WinForms.WebView2
        Private ReadOnly m_HostObjects As New Dictionary(Of String, Object)

        Friend Sub New(view As WinForms.WebView2)
            m_View = view
        End Sub

        Public ReadOnly Property Settings As New CoreWebView2Settings
        Public Event ScriptDialogOpening As EventHandler(Of CoreWebView2ScriptDialogOpeningEventArgs)
        Public Event WebMessageReceived As EventHandler(Of CoreWebView2WebMessageReceivedEventArgs)

        ' Loads the page source now (the caller may delete the file once the navigation completes)
        ' and reports completion from the message loop, as the real control does.
        Public Sub Navigate(uri As String)
            Dim text As String = String.Empty
            Dim ok As Boolean = True
            ' A URI that is not file: shows an empty page yet reports success in this stub, unlike
            ' WebView2, which loads it.
            If uri.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then
                Dim path = uri.Substring(5).TrimStart("/"c)
                If IO.Path.DirectorySeparatorChar = "/"c Then path = "/" & path
                If Not File.Exists(path) Then path = System.Uri.UnescapeDataString(path)
                Try
                    text = File.ReadAllText(path)
                Catch ex As Exception
                    text = ex.Message
                    ok = False
                End Try
            End If
            m_View.ShowPageText(text)
            m_View.Post(Sub() m_View.RaiseNavigationCompleted(New CoreWebView2NavigationCompletedEventArgs(ok)))
        End Sub

        Public Sub AddHostObjectToScript(name As String, rawObject As Object)
            m_HostObjects(name) = rawObject
        End Sub

        Public Function ExecuteScriptAsync(javaScript As String) As Task(Of String)
            If javaScript.Contains("postMessage(") Then
                m_View.Post(Sub() RaiseEvent WebMessageReceived(Me, New CoreWebView2WebMessageReceivedEventArgs(Nothing)))
            End If
            Return Task.FromResult("null")
        End Function

        Public Function CallDevToolsProtocolMethodAsync(methodName As String, parametersAsJson As String) As Task(Of String)
            ' Any DevTools method other than Page.captureScreenshot does nothing and gets an empty
            ' JSON object in this stub, unlike WebView2, which runs the method.
            If methodName <> "Page.captureScreenshot" Then Return Task.FromResult("{}")
            Using bmp As New Bitmap(Math.Max(1, m_View.Width), Math.Max(1, m_View.Height))
                m_View.DrawPage(bmp)
                Using ms As New MemoryStream
                    bmp.Save(ms, Imaging.ImageFormat.Png)
                    Return Task.FromResult("{""data"":""" & Convert.ToBase64String(ms.ToArray()) & """}")
                End Using
            End Using
        End Function
    End Class

End Namespace

Namespace Global.Microsoft.Web.WebView2.WinForms

    Public Class WebView2
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_Text As New TextBox With {.Multiline = True, .ReadOnly = True, .WordWrap = False,
            .ScrollBars = ScrollBars.Both, .BackColor = Color.White}
        Private ReadOnly m_Context As SynchronizationContext = SynchronizationContext.Current

        Public Sub New()
            Controls.Add(m_Text)
            AddHandler m_Text.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler m_Text.MouseDown, Sub(s, e) OnMouseDown(e)
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property CoreWebView2 As Microsoft.Web.WebView2.Core.CoreWebView2
        ''' <summary>
        ''' AllowExternalDrop, DefaultBackgroundColor and ZoomFactor are only stored in this stub,
        ''' unlike WebView2, which applies them to the page.
        ''' </summary>
        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As Object
        Public Property DefaultBackgroundColor As Color = Color.White
        Public Property ZoomFactor As Double = 1.0R
        Public Event CoreWebView2InitializationCompleted As EventHandler(Of Microsoft.Web.WebView2.Core.CoreWebView2InitializationCompletedEventArgs)
        Public Event NavigationCompleted As EventHandler(Of Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs)

        Public Function EnsureCoreWebView2Async(Optional environment As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Nothing) As Task
            ' Raises CoreWebView2InitializationCompleted before returning and ignores the
            ' environment in this stub, unlike WebView2, which creates the core asynchronously and
            ' raises the event once it is ready.
            If CoreWebView2 Is Nothing Then
                CoreWebView2 = New Microsoft.Web.WebView2.Core.CoreWebView2(Me)
                RaiseEvent CoreWebView2InitializationCompleted(Me, New Microsoft.Web.WebView2.Core.CoreWebView2InitializationCompletedEventArgs With {.IsSuccess = True})
            End If
            Return Task.CompletedTask
        End Function

        Public Function ExecuteScriptAsync(script As String) As Task(Of String)
            If CoreWebView2 Is Nothing Then Throw New InvalidOperationException("CoreWebView2 is not initialized.")
            Return CoreWebView2.ExecuteScriptAsync(script)
        End Function

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            m_Text.Bounds = ClientRectangle
        End Sub

        Friend Sub ShowPageText(text As String)
            m_Text.Text = text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End Sub

        ' The control as it is drawn: from the screen while it is shown, else through DrawToBitmap.
        Friend Sub DrawPage(bmp As Bitmap)
            If Visible AndAlso IsHandleCreated Then
                Using g = Graphics.FromImage(bmp)
                    g.CopyFromScreen(PointToScreen(Point.Empty), Point.Empty, bmp.Size)
                End Using
            Else
                m_Text.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End If
        End Sub

        Friend Sub RaiseNavigationCompleted(e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs)
            RaiseEvent NavigationCompleted(Me, e)
        End Sub

        ' Runs an event handler later from the message loop of the thread that made the control.
        Friend Sub Post(action As Action)
            Dim context = If(SynchronizationContext.Current, m_Context)
            If context Is Nothing Then
                action()
            Else
                context.Post(Sub(state) action(), Nothing)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
