''' <summary>
''' A warning dialog with two buttons. The close button only closes the form. Button1 builds a
''' Process whose FileName is a web address, hands it to StartDocument, then closes.
''' DrawExclamationIcon paints the system exclamation icon at the icon's own size in the top-left
''' corner of a Graphics, and PicIcon_Paint passes a paint event's Graphics to it.
''' </summary>
Public Class frmWarning
    Dim newIcon As Icon

    Private Sub frmGoogleMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub DrawExclamationIcon(ByVal g As Graphics)
        Dim anIcon As Icon = SystemIcons.Exclamation
        Dim iconRectangle As Rectangle = _
            New Rectangle(0, 0, anIcon.Size.Width, anIcon.Size.Height)
        g.DrawIcon(anIcon, iconRectangle)

    End Sub
    Private Sub PicIcon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        DrawExclamationIcon(e.Graphics)
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim p As System.Diagnostics.Process
        p = New System.Diagnostics.Process()
        p.StartInfo.FileName = "http://www.google.co.jp/intl/ja/earth/download/ge/"
        StartDocument(p)
        Me.Close()
    End Sub


End Class
