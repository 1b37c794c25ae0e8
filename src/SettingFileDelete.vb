' A dialog that deletes the settings files Map.ini and FavoriteFolderFile.ini from the folder
' returned by mDrawPicture.GetSettingFileFolderPath. On load it closes itself if the folder path
' is empty, the folder is missing, or neither file exists. The delete button deletes whichever
' files exist, stopping at the first failure. On success it shows a restart notice, sets
' cPublicVar.m_FlagSettingFileDeleted and closes. Both handlers build the two file paths the same
' way.
Option Explicit On

Public Class SettingFileDelete
    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        'フォームを閉じる
        Me.Close()
    End Sub
    ''' <summary>
    ''' 設定ファイルの初期化ボタンクリック
    ''' </summary>
    Private Sub btnSettingFileDelete_Click(sender As Object, e As EventArgs) Handles btnSettingFileDelete.Click
        '設定ファイル格納フォルダを取得する。
        Dim strSettingFolder As String
        strSettingFolder = mDrawPicture.GetSettingFileFolderPath()

        '設定ファイル格納フォルダが存在しなければ、何も処理しない。
        If strSettingFolder = String.Empty Then
            ' The empty check must come first, because Substring below would throw on a
            ' zero-length path.
            Exit Sub
        End If
        If My.Computer.FileSystem.DirectoryExists(strSettingFolder) = False Then
            Exit Sub
        End If
        ' Appends the separator only when it is missing, so a folder "X" gives X, separator,
        ' "Map.ini" and is never doubled.
        If strSettingFolder.Substring(strSettingFolder.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            strSettingFolder = strSettingFolder & mDrawPicture.strPathSeparatorChar
        End If

        Dim strSettingFilePath As String
        strSettingFilePath = strSettingFolder & "Map.ini"
        Dim strFavoriteFolder As String = strSettingFolder & "FavoriteFolderFile.ini"

        'Map.iniとFavoriteFolderFile.iniの存在をチェック
        If My.Computer.FileSystem.FileExists(strSettingFilePath) Then
            Try
                My.Computer.FileSystem.DeleteFile(strSettingFilePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' If Map.ini cannot be deleted, FavoriteFolderFile.ini is left untouched and the
                ' flag is not set.
                Exit Sub
            End Try
        End If
        If My.Computer.FileSystem.FileExists(strFavoriteFolder) Then
            Try
                My.Computer.FileSystem.DeleteFile(strFavoriteFolder)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
        End If

        ' Also reached when neither file exists at click time, so the notice appears even if
        ' nothing was deleted.
        MessageBox.Show("設定ファイルを削除しました。すぐにSky-eye2を再起動してください。",
                        "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Information)
        'フラグを設定
        cPublicVar.m_FlagSettingFileDeleted = True
        'フォームを閉じる
        Me.Close()
    End Sub
    ''' <summary>
    ''' ロードイベント
    ''' </summary>
    Private Sub SettingFileDelete_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '設定ファイル保存フォルダパスを取得
        Dim strSettingFileFolderPath As String
        strSettingFileFolderPath = mDrawPicture.GetSettingFileFolderPath()
        If strSettingFileFolderPath = String.Empty Then
            Me.Close()
            Exit Sub
        End If
        If My.Computer.FileSystem.DirectoryExists(strSettingFileFolderPath) = False Then
            Me.Close()
            Exit Sub
        End If
        If strSettingFileFolderPath.Substring(strSettingFileFolderPath.Length - 1, 1) <> mDrawPicture.strPathSeparatorChar Then
            strSettingFileFolderPath = strSettingFileFolderPath & mDrawPicture.strPathSeparatorChar
        End If
        Dim strSettingFilePath As String
        strSettingFilePath = strSettingFileFolderPath & "Map.ini"
        Dim strFavoriteFolder As String = strSettingFileFolderPath & "FavoriteFolderFile.ini"


        'ファイルが存在するかを確認
        If My.Computer.FileSystem.FileExists(strSettingFilePath) = False And
            My.Computer.FileSystem.FileExists(strFavoriteFolder) = False Then
            ' The message appears only when both files are missing; if either exists, the form
            ' stays open.
            MessageBox.Show("設定ファイルはありません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End If


    End Sub
End Class
