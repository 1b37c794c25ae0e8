''' <summary>
''' Asks whether to save an image, reporting the answer through the shared ImageView.emSaveOption
''' instead of a DialogResult. Load shows the file name, presets Cancel and beeps, Shown focuses
''' Save As, and each button stores its choice and closes.
''' </summary>
Public Class frmImageViewSaveComfirm

    Private Sub btnSaveAs_Click(sender As Object, e As EventArgs) Handles btnSaveAs.Click
        ImageView.emSaveOption = ImageView.EnumSaveOption.MM_SaveAs
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ImageView.emSaveOption = ImageView.EnumSaveOption.MM_Save
        Me.Close()
    End Sub

    Private Sub btnNoSave_Click(sender As Object, e As EventArgs) Handles btnNoSave.Click
        ImageView.emSaveOption = ImageView.EnumSaveOption.MM_NoSave
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ImageView.emSaveOption = ImageView.EnumSaveOption.MM_Cancel
        Me.Close()
    End Sub

    Private Sub frmImageViewSaveComfirm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strFileNameTemp As String
        strFileNameTemp = System.IO.Path.GetFileName(ImageView.GetstrFilePathEx)
        Me.lblFileName.Text = "ファイル名：" & Space(1) & strFileNameTemp
        ' Preset so that closing the window without pressing a button leaves the answer as Cancel.
        ImageView.emSaveOption = ImageView.EnumSaveOption.MM_Cancel
        Call MessageBeep(64)
    End Sub

    Private Sub frmImageViewSaveComfirm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Selected in Shown rather than Load, after the form is visible, so Save As holds the
        ' initial focus.
        btnSaveAs.Select()
    End Sub

    Private Sub PicIcon_Paint(sender As Object, e As PaintEventArgs) Handles PicIcon.Paint
        ' 情報アイコン描画
        Call cPublicVar.DrawInformationIcon(e.Graphics)
    End Sub
End Class
