''' <summary>
''' Shows the NewVersion text centred in PictureBox1. When frmMain.FlagShown is False, it hides its
''' title and close button, and if m_FlagBootFromPhotomaster is True it closes itself two seconds
''' after appearing. Otherwise it has its title and a close button.
''' </summary>
Public Class frmVersion
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        Dim fnt = New Font("MS UI Gothic", 11, FontStyle.Bold)
        Dim sb = New SolidBrush(Color.Black)

        ' Starting at y=35 while keeping the full height moves the centred text 35 pixels below
        ' the box's middle.
        Dim drawRect = New Rectangle(0, 35, PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        Dim sf = New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(NewVersion, fnt, sb, drawRect, sf)
        sf.Dispose()
        sb.Dispose()
        fnt.Dispose()

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If frmMain.FlagShown = False Then
            Me.Text = String.Empty
            btnClose.Visible = False
            Exit Sub
        End If

        Me.Text = "バージョン情報"
        btnClose.Visible = True

    End Sub

    Private Sub frmVersion_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Sleep blocks the UI thread, so painting must be forced first or the form would stay
        ' blank.
        Me.Refresh()

        If frmMain.FlagShown = True Then Exit Sub

        If m_FlagBootFromPhotomaster = True Then
            Me.Refresh()
            System.Threading.Thread.Sleep(2000)
            Me.Close()
        End If

    End Sub

End Class
