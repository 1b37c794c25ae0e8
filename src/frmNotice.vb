''' <summary>
''' Centers lblMessage in the client area when the form loads, with each halved difference rounded
''' to whole pixels; the Shown handler does nothing.
''' </summary>
Public Class frmNotice

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessage.Location = New System.Drawing.Point((ClientRectangle.Width - lblMessage.Width) / 2, (ClientRectangle.Height - lblMessage.Height) / 2)
    End Sub

    Private Sub frmNotice_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    End Sub
End Class
