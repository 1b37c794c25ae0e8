''' <summary>
''' Help dialog whose close button calls DoOpacity on the form before closing it. Both group boxes
''' are drawn by GroupBoxDraw3DStyle in their Paint handlers.
''' </summary>
Public Class frmAddGPSHelp

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DoOpacity(Me)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opacity accepts 0.0 to 1.0, so 100 leaves the form fully opaque.
    ''' </summary>
    Private Sub frmAddGPSHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームの透明度
        Me.Opacity = 100
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(Me.GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        GroupBoxDraw3DStyle(Me.GroupBox2, e.Graphics)
    End Sub
End Class
