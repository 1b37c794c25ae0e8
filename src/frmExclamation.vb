Option Strict Off
Option Explicit On

''' <summary>
''' Asks, when no photo is selected, whether to take all photos. The answer (Yes / No; closing the
''' window counts as No) is left in mDrawPicture.ReturnDialog, which the callers read.
''' </summary>
Public Class frmExclamation

    Private Sub frmExclamation_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mDrawPicture.ReturnDialog = DialogResult.No
    End Sub

    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnYes.Click
        mDrawPicture.ReturnDialog = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNo.Click
        mDrawPicture.ReturnDialog = DialogResult.No
        Me.Close()
    End Sub

    Private Sub PicIcon_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PicIcon.Paint
        e.Graphics.DrawIcon(SystemIcons.Question, 0, 0)
    End Sub
End Class
