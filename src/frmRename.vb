' Renames the file strMyFile(PicNum) inside mstrPath through the Windows shell and writes the new
' name back into strMyFile. Load fills the text box with the base name and the extension label,
' Shown selects that text, and OK_Click checks the entry, warns on an extension change, refuses an
' existing target, then calls SHFileOperation. The outcome goes to the shared ReturnDialog, which
' stays Cancel unless the rename succeeds.
Imports System.IO
Public Class frmRename
    Private strCaption As String
    Dim FlagFormLoad As Boolean
    Dim PicNum As Integer

    '新しい名前が入力されていればOKボタン、されていなければNGボタンに
    Private Sub FolderNameText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileName.TextChanged
        Dim NewName As String

        NewName = txtFileName.Text
        ' OK stays disabled while the box is empty, so Enter cannot start a rename with no name.
        If NewName <> String.Empty Then
            OK.Enabled = True
        Else
            OK.Enabled = False
        End If
    End Sub
    '入力された新しい名前にスラッシュが入っていれば入力できないようにする
    Private Sub FolderNameText_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFileName.KeyPress
        Select Case e.KeyChar
            ' Enter clicks OK only when it is enabled, and is always swallowed so it never reaches
            ' the text box.
            Case ControlChars.Cr
                If OK.Enabled = True Then
                    OK.PerformClick()
                End If
                e.Handled = True
            ' Path separators are dropped as they are typed, so the name cannot point into another
            ' folder.
            Case "/"c, "\"c
                e.Handled = True
        End Select
    End Sub
    Private Sub frmRename_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With txtFileName
            ' Selecting the whole base name lets the first keystroke replace it.
            .SelectionStart = 0
            .SelectionLength = .Text.Length
            .Select()
        End With

        FlagFormLoad = True
    End Sub

    Private Sub frmRename_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TmpStr As String

        FlagFormLoad = False

        ' The file is looked up one slot past the value held in PicNumStorage(1).
        PicNum = PicNumStorage(1) + 1
        'ファイル名の変更
        strCaption = "名前の変更"
        Me.Text = strCaption
        TmpStr = strMyFile(PicNum)
        LabelMessage.Text = """" + TmpStr + """の新しい名前を指定してください。"
        ' For example, "photo.jpg" puts "photo" in the box and ".jpg" in lblExt.
        txtFileName.Text = Path.GetFileNameWithoutExtension(TmpStr)
        lblExt.Text = Path.GetExtension(TmpStr)
        ' Preset to Cancel so that closing the window any way other than a successful OK reports
        ' Cancel.
        ReturnDialog = DialogResult.Cancel

    End Sub

    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OK.Click
        Dim strResFile, strDesFile, newfilename, newExt, oldExt As String
        Dim shinfo As SHFILEOPSTRUCT = New SHFILEOPSTRUCT
        Dim result As Integer
        Dim f1 As Integer = 4
        On Error GoTo ErrorHandler
        newfilename = txtFileName.Text
        strResFile = mstrPath + strMyFile(PicNum)
        If newfilename <> String.Empty Then
            oldExt = Path.GetExtension(strResFile)
            newExt = Path.GetExtension(newfilename)
            ' With no extension typed, the old one is appended, so "beach" becomes "beach.jpg";
            ' "beach.JPG" passes unchanged because the comparison ignores case, while "beach.png"
            ' needs confirmation.
            If newExt = String.Empty Then
                newfilename += oldExt
                strDesFile = mstrPath + newfilename

            ElseIf newExt.ToUpper <> oldExt.ToUpper Then
                If MessageBox.Show("拡張子を変更するとファイルが使えなくなる可能性があります。" + vbCrLf + "変更しますか？",
                     strCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    With txtFileName
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                        .Select()
                    End With
                    Exit Sub
                End If
                strDesFile = mstrPath + newfilename
            Else
                strDesFile = mstrPath + newfilename
            End If

            '追加
            '同名のファイルが存在するか
            If newfilename.ToUpper <> strMyFile(PicNum).ToUpper Then
                '同名のファイル存在
                If File.Exists(strDesFile) Then
                    ' Reached only when the name differs by more than letter case, so a case-only
                    ' rename is not stopped by finding the source file itself.
                    With txtFileName
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                        .Select()
                    End With
                    MessageBox.Show("指定されたファイルと同名のファイルは既に存在します。別の名前を指定して下さい。", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    With txtFileName
                        .SelectionStart = 0
                        .SelectionLength = .Text.Length
                        .Select()
                    End With
                    Exit Sub
                End If
            End If
            '変更の実行
            f1 = f1 + 16
            shinfo.hwnd = Me.Handle.ToInt32
            shinfo.wFunc = FileOp.FO_RENAME
            ' The shell expects each path list to end in two null characters.
            shinfo.pFrom = strResFile + vbNullChar + vbNullChar
            shinfo.pTo = strDesFile + vbNullChar + vbNullChar
            shinfo.fFlags = f1
            result = SHFileOperation(shinfo)

            ' A nonzero result leaves the array untouched and the dialog open, with ReturnDialog
            ' still Cancel.
            If result <> 0 Then Exit Sub
            '配列へ変更を反映
            strMyFile(PicNum) = newfilename
        Else
            ' Kept as a guard, since the button is normally disabled for empty text.
            MessageBox.Show("ファイル名を入力して下さい。", strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ReturnDialog = Windows.Forms.DialogResult.OK


        Me.Close()
        Exit Sub
ErrorHandler:
        ' Any runtime error shows its description and leaves the dialog open for another try.
        MessageBox.Show(Err.Description, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Private Sub キャンセル_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles キャンセル.Click
        ' Cancel leaves both the file and strMyFile untouched.
        ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
