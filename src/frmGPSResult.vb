''' <summary>
''' Shows how many GPS-tagged photos were selected out of all loaded files, and on closing writes
''' the checkbox state back to the main form's temporary GPS marker flag.
''' </summary>
Public Class frmGPSResult

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        If chkGPSMarker.Checked = True Then
            ' The flag was set to True on load, so unchecking the box is the only way it ends up
            ' False.
            frmMain.FlagGPSTempMarker = True
        Else
            frmMain.FlagGPSTempMarker = False
        End If

        Close()

    End Sub

    Private Sub frmGPSResult_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'GPS付き写真がある場合
        If mDrawPicture.SelectedTotalNum > 0 Then
            Label1.Text = "GPS情報付き写真" + Microsoft.VisualBasic.Space(1) + mDrawPicture.SelectedTotalNum.ToString + "枚/全" + frmMain.intFileKen.ToString + "枚を選択しました。"
        Else
            Label1.Text = "現在のサムネイル欄に、GPS情報付き写真はありません。"
        End If

        ' The flag and the checkbox both reset to True each time the dialog opens, whatever was
        ' chosen before.
        frmMain.FlagGPSTempMarker = True

        chkGPSMarker.Checked = True
        PicGPSMarker.BringToFront()

    End Sub
End Class
