' Downloads the latest Mapget Pro zip into a temporary folder under the user's documents path and
' then opens the install dialog. Load builds and clears the temporary folder path. Shown reads a
' version text file from the web and builds the zip file name and download URL from it. The
' download button starts an asynchronous download on the shared WebClient1, whose progress and
' completion handlers update the form. The completion handler either reports cancellation or an
' error, or hides this form, shows frmInstall and closes.
Imports System.IO
Imports System.Net

Public Class frmMapgetPro
    Dim maxSize As Integer
    ''' <summary>
    ''' Set in Load to the documents path plus "TempMapgetPro" with a trailing separator. The zip is
    ''' saved here, and the folder is deleted on Load, before each download and on FormClosed.
    ''' </summary>
    Public TempDataFolderPath As String   'Answerあり
    Dim DLFolderPath As String
    Public TempFolderName As String
    ''' <summary>
    ''' Untyped, so it is an Object. Shown sets it to "mapgetpro" plus the version digits plus
    ''' ".zip", and the download saves to this name.
    ''' </summary>
    Public ZipFileName   'ダウンロードファイル名
    ''' <summary>
    ''' Created on the first download and then reused. Its two handlers are attached once at
    ''' creation, and FormClosed detaches them and disposes the client.
    ''' </summary>
    Public WebClient1 As WebClient = Nothing  'WebClient１クラス   
    Dim MapgetProDownLoadURL As String
    Const MapgetProDownLoadFileName As String = "mapgetpro"

    ''' <summary>
    ''' Acts only while a download is running. CancelAsync makes DownloadFileCompleted fire with
    ''' Cancelled set, and that branch shows the cancel message.
    ''' </summary>
    Private Sub CancelWebClient()
        'WebClientを中止する
        If Not WebClient1 Is Nothing AndAlso WebClient1.IsBusy Then
            btnDL.Enabled = True
            btnCancel.Enabled = False
            prgStatus.Value = 0
            WebClient1.CancelAsync()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ReturnDialog = DialogResult.Cancel
        CancelWebClient()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ReturnDialog = DialogResult.Cancel
        CancelWebClient()
        DoOpacity(Me)
        Me.Close()
    End Sub

    ''' <summary>
    ''' The trailing separator is stripped before the existence check, for example
    ''' "C:\Docs\TempMapgetPro\" becomes "C:\Docs\TempMapgetPro". Delete errors are swallowed, so
    ''' the form carries on. TempDataFolderPath must already be set, which Load does.
    ''' </summary>
    Private Sub DeleteTempFolder()
        Dim DeleteFolderPath As String = TempDataFolderPath
        If (DeleteFolderPath.Substring(DeleteFolderPath.Length - 1, 1) = strPathSeparatorChar) Then
            DeleteFolderPath = DeleteFolderPath.Substring(0, DeleteFolderPath.Length - 1)
        End If
        Try
            If (DirectoryExists(DeleteFolderPath, False)) Then
                My.Computer.FileSystem.DeleteDirectory(DeleteFolderPath,
                    FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch
        End Try
    End Sub

    Private Sub ControlHandlerDispose()
        'コントロールハンドラ（イベント）の削除と開放処理
        If Not WebClient1 Is Nothing Then
            RemoveHandler WebClient1.DownloadFileCompleted,
                AddressOf WebClient1_DownloadFileCompleted   'ダウンロードの完了
            RemoveHandler WebClient1.DownloadProgressChanged,
                AddressOf WebClient1_DownloadProgressChanged   'ダウンロードの進捗状況
        End If
    End Sub

    Private Sub frmMapgetPro_FormClosed(ByVal sender As Object,
            ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Cancel first, then detach the handlers before Dispose, so this form's handlers are no
        ' longer attached to the client that is released.
        CancelWebClient()
        'ダウンロードMapget Pro
        'コントロールハンドラ（イベント）の削除と開放処理
        ControlHandlerDispose()
        If Not WebClient1 Is Nothing Then
            WebClient1.Dispose()
            WebClient1 = Nothing
        End If
        DeleteTempFolder()   'ダウンロードしたTempファイルを削除する：安全の為もう一度実行

    End Sub

    Private Sub frmMapgetPro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Opacity = 100
        ReturnDialog = DialogResult.Cancel

        btnDL.Enabled = True   '初期状態では有効
        lblMessage.Visible = False

        'ダウンロード先フォルダの場所を設定  
        TempDataFolderPath = frmMain.strMyDocumentsPath
        ' Adds a separator only when one is missing, so "C:\Docs" becomes "C:\Docs\TempMapgetPro\"
        ' and "C:\Docs\" gives the same result.
        If Not (TempDataFolderPath.Substring(TempDataFolderPath.Length - 1, 1) = strPathSeparatorChar) Then
            TempDataFolderPath = TempDataFolderPath & strPathSeparatorChar
        End If
        TempDataFolderPath = TempDataFolderPath & "TempMapgetPro" & strPathSeparatorChar
        DeleteTempFolder()   'ダウンロードしたTempファイルを削除する：安全の為もう一度実行

        btnDL.Left = (Me.ClientRectangle.Width - btnDL.Width) / 2
        maxSize = -1

        With prgStatus
            .Visible = False
            .Maximum = 100
            .Minimum = 0
            .Value = 0
        End With
        btnCancel.Visible = False   'Cancelボタンは非表示
        lblCount.Visible = False

        TempFolderName = "Temp"
        Panel1.Location = New Point((Me.Width - Panel1.Width) / 2, (Me.Height - Panel1.Height) / 2)
        Panel1.BringToFront()
    End Sub

    Private Sub btnDL_Click(sender As Object, e As EventArgs) Handles btnDL.Click
        'クリックイベント

        If (Not My.Computer.Network.IsAvailable) Then
            Dim rc1 As DialogResult = MessageBox.Show(
            "ネットワークに接続されていません。", "Sky-eye",
            System.Windows.Forms.MessageBoxButtons.OK,
            System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Removes any zip left by an earlier download, so the new file starts in an empty folder.
        DeleteTempFolder()   'ダウンロードしたTempファイルを削除する：安全の為もう一度実行

        ' Disabling the button keeps a second click from calling DownloadFileAsync while
        ' WebClient1 is still busy.
        btnDL.Enabled = False
        prgStatus.Value = 0
        prgStatus.Visible = True
        lblCount.Text = ""   '空とする
        lblCount.Visible = True
        btnCancel.Enabled = True   'Cancelボタン
        btnCancel.Visible = True

        ' MapgetProDownLoadURL is built in Shown, so the download needs Shown to have run first.
        Dim strURL = New System.Uri(MapgetProDownLoadURL)
        If (Not DirectoryExists(TempDataFolderPath, False)) Then
            Try
                My.Computer.FileSystem.CreateDirectory(TempDataFolderPath)
            Catch ex As Exception
                Dim rc1 As DialogResult = MessageBox.Show(
                ex.Message, "Skt-eye",
                System.Windows.Forms.MessageBoxButtons.OK,
                System.Windows.Forms.MessageBoxIcon.Exclamation)
                Exit Sub
            End Try
        End If

        Try
            ' OK is set as soon as a download starts. The Cancel and close buttons and a failed
            ' download set it back to Cancel.
            ReturnDialog = DialogResult.OK
            If (WebClient1 Is Nothing) Then
                WebClient1 = New WebClient()
                'コントロールハンドラ（イベント）の登録
                AddHandler WebClient1.DownloadFileCompleted,
                    AddressOf WebClient1_DownloadFileCompleted   'ダウンロードの完了
                AddHandler WebClient1.DownloadProgressChanged,
                    AddressOf WebClient1_DownloadProgressChanged   'ダウンロードの進捗状況
            End If
            lblMessage.Visible = True
            lblMessage.Refresh()
            ' Returns at once. The outcome arrives later in WebClient1_DownloadFileCompleted,
            ' which restores the buttons.
            WebClient1.DownloadFileAsync(strURL, TempDataFolderPath & ZipFileName)
        Catch ex As Exception
            Dim rc3 As DialogResult = MessageBox.Show(ex.Message, "エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
            Exit Sub
        End Try
    End Sub

    Private Sub WebClient1_DownloadProgressChanged(ByVal sender As Object,
        ByVal e As System.Net.DownloadProgressChangedEventArgs)

        'ダウンロードの進捗状況を表示する
        'ファイルサイズが10KB以上の時プログレスバー表示
        If (e.TotalBytesToReceive >= 10000) Then
            prgStatus.Value = e.ProgressPercentage
            lblCount.Text = e.ProgressPercentage & "% 完了"
        End If

    End Sub


    Private Sub WebClient1_DownloadFileCompleted(ByVal sender As Object,
        ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        '非同期的な操作が完了するか、キャンセルされた時に発生する
        'ダウンロードが中止された時
        If (e.Cancelled) Then
            Dim rc1 As DialogResult = MessageBox.Show(
                "ダウンロードは中止されました", "Sky-eye",
                System.Windows.Forms.MessageBoxButtons.OK,
                System.Windows.Forms.MessageBoxIcon.Exclamation)
            btnDL.Enabled = True
            lblMessage.Visible = False
            Exit Sub
        End If
        '例外がではなかった時
        If (e.Error Is Nothing) Then
            btnDL.Enabled = True
            lblMessage.Visible = False
            MessageBeep(System.Windows.Forms.MessageBoxIcon.Information)   'OK
            Me.Hide()
            Application.DoEvents()  '再描画
            frmInstall.ShowDialog(Me)   'インストール画面を表示
            Me.Close()
        Else
            ' A failed download undoes the OK set in btnDL_Click, and the buttons return to their
            ' idle state.
            ReturnDialog = DialogResult.Cancel
            btnDL.Enabled = True
            btnCancel.Enabled = False
            lblMessage.Visible = False
            Dim rc2 As DialogResult = MessageBox.Show(e.Error.Message, "エラー",
                MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub frmMapgetPro_FormClosing(ByVal sender As Object,
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, including the frame's close box and the Me.Close after
        ' installation.
        DoOpacity(Me)
    End Sub

    Private Sub frmMapgetPro_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        'インターネットからMapget Proの最新バージョンのZipファイル名を作成
        Me.Refresh()  '再描画
        Cursor = Cursors.WaitCursor
        Panel1.Visible = True
        Panel1.Refresh()   '再描画

        ' The info file goes in the settings folder and is overwritten on each download. If the
        ' download fails, it is ignored, and any copy left from an earlier run is read instead.
        Dim strMapgetProInfoFilePath As String = GetSettingFileFolderPath() & strPathSeparatorChar & "MapgetProInfo.txt"
        Dim WebClientA As WebClient = New WebClient()
        Try
            WebClientA.DownloadFile("https://www.civilworks.jp/software/mapget/download_files/mapgetpro7.txt",
                                    strMapgetProInfoFilePath)   'ダウンロード：上書き
        Catch
        End Try
        WebClientA.Dispose()

        Dim strVersion As String = String.Empty
        If (File.Exists(strMapgetProInfoFilePath)) Then
            'テキストファイルのエンコーディングを取得し読み込み
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            Dim str() As String = System.IO.File.ReadAllLines(strMapgetProInfoFilePath, enc)
            ' Only the first line is used. Its dots are removed, so "7.02.05" becomes "70205" and
            ' the file name "mapgetpro70205.zip". An empty file leaves the version empty.
            If (str.Length > 0) Then strVersion = str(0) 'バージョン：7.02.05
            strVersion = strVersion.Replace(".", String.Empty)
            ' If the version holds any character that is not allowed in a file name, it is
            ' dropped, and the name falls back to "mapgetpro.zip".
            If (strVersion.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) Then
                strVersion = String.Empty
            End If
        End If
        ZipFileName = MapgetProDownLoadFileName & strVersion & ".zip"
        ' Only the file name is escaped, so any character that is not URL-safe becomes a percent
        ' code, while the fixed folder part stays as written.
        MapgetProDownLoadURL = "https://www.civilworks.jp/software/mapget/download_files/" & Uri.EscapeDataString(ZipFileName)
        Panel1.Visible = False
        Cursor = Cursors.Default

    End Sub

End Class
