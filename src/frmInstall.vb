Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Shell32

Partial Public Class frmInstall
	Inherits System.Windows.Forms.Form

	''************************** ＦＯＲＭモジュールに定義している変数の宣言部 ******************
	Private TempDataFolderPath As Object			''お気に入りを置くフォルダーのパス
	Private TempFolderName As Object			''お気に入りを置くフォルダー名
	Private ZipFileName As Object				''圧縮ファイル名
	Private UnZipFileName As String				''圧縮ファイルを解凍した後のファイル名

	''_____btnCancel_Click_イベント
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        mDrawPicture.ReturnDialog = DialogResult.Cancel
		mDrawPicture.DoOpacity(Me)
		Me.Close()
	End Sub

	''_____btnInstall_Click_イベント
	Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
		Dim ReturnItem As Shell32.Folder
		Dim ReturnFolder As Shell32.Folder
		Dim i As Integer

		' Every failure below, including a shell error or a failed launch, lands in the Catch,
		' which only resets the cursor and shows the message, so the form stays open for a retry
		' or Cancel.
		Try
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			''常にフォルダーの内容を中身を空にする
			If mDrawPicture.DirectoryExists(TempDataFolderPath & TempFolderName, False) Then
				' Clearing the extract folder first keeps a file left by an earlier run from
				' passing the File.Exists check below before the new copy finishes.
				My.Computer.FileSystem.DeleteDirectory(TempDataFolderPath & TempFolderName, FileIO.DeleteDirectoryOption.DeleteAllContents)
			End If
			''指定したフォルダーが存在する場合はすぐに終了し、存在しない場合はフォルダーを作成する。
			My.Computer.FileSystem.CreateDirectory(TempDataFolderPath & TempFolderName)

			Dim strUnZipFileAndPath As String
			Dim strZipFileAndPath As Object
			Dim objDownload As Object = Nothing
			' 0x414 is the two listed flags plus 0x4, which hides the shell's progress dialog
			' during the copy.
			Dim intPosition As Integer = &H414&  ''ファイルの表示オプション
			''確認メッセージを表示しない 0x0010
			''警告やエラーなどの大切なメッセージは表示する 0x0400
			strZipFileAndPath = TempDataFolderPath & ZipFileName
			' The parts are joined with no separator, so TempDataFolderPath must end in one; for
			' example "C:\Temp\" & "Mapget" gives "C:\Temp\Mapget".
			Dim strFolderPath As Object = TempDataFolderPath & TempFolderName
			ReturnItem = mGPSThumbNail.GetShell32NameSpace(strZipFileAndPath)
			objDownload = ReturnItem.Items
			ReturnFolder = mGPSThumbNail.GetShell32NameSpace(strFolderPath)

			' CopyHere is called late-bound on the target folder with the zip's items, and the
			' code does not wait on it here; the polling loop below detects when the extracted
			' file appears.
			CallByName(ReturnFolder, "CopyHere", CallType.Method, objDownload, intPosition)
			If Not ReturnFolder Is Nothing Then
				' Each shell COM reference is passed to mDrawPicture.MRComObject and then cleared,
				' once the copy has been started.
				mDrawPicture.MRComObject(ReturnFolder)
				ReturnFolder = Nothing
			End If

			If Not ReturnItem Is Nothing Then
				mDrawPicture.MRComObject(ReturnItem)
				ReturnItem = Nothing
			End If

			If Not objDownload Is Nothing Then
				mDrawPicture.MRComObject(objDownload)
				objDownload = Nothing
			End If

			strUnZipFileAndPath = TempDataFolderPath & TempFolderName & mDrawPicture.strPathSeparatorChar & UnZipFileName

			' Polls up to 21 times, one second apart. If the file appears after the third wait, i
			' is 2 and the loop exits early.
			For i = 0 To 20
				mGPSThumbNail.WaitTime(1000)
				Application.DoEvents()
				''解凍したファイルが存在していると処理を抜ける
				If File.Exists(strUnZipFileAndPath) Then
					Exit For
				End If
			Next 

			Me.Cursor = System.Windows.Forms.Cursors.Default
			''圧縮ファイルの解凍の終了を確認し、解凍していれば処理を終了する
			If i > 20 Then
				' If the file never appears, the loop leaves i at 21, and the method returns with
				' no message and the form still open.
				Exit Sub
			End If

			Dim objTempTypeInfo As SHELLEXECUTEINFOEx
			objTempTypeInfo = New SHELLEXECUTEINFOEx
			objTempTypeInfo.cbSize = Marshal.SizeOf(GetType(SHELLEXECUTEINFOEx))
			' 0x40 asks ShellExecuteEx to return the process handle in hProcess, which the wait
			' loop and CloseHandle below rely on.
			objTempTypeInfo.fMask = &H40 : objTempTypeInfo.hwnd = Me.Handle.ToInt32 : objTempTypeInfo.lpVerb = "open" ''runas->open

			objTempTypeInfo.lpFile = strUnZipFileAndPath
			objTempTypeInfo.lpParameters = vbNullChar
			objTempTypeInfo.lpDirectory = vbNullChar
			objTempTypeInfo.nShow = 1 ''SW_SHOWNORMAL
			objTempTypeInfo.hInstApp = 0
			objTempTypeInfo.lpIDList = 0
			mDrawPicture.DoOpacity(Me)
			If Not CBool(mGPSThumbNail.ShellExecuteEX(objTempTypeInfo)) Then
				' Opacity is set back to full before the error is shown, since DoOpacity ran just
				' above.
				Opacity = 100
				Throw New Exception("インストーラーを起動できませんでした。")
			End If

			''WAIT_TIMEOUT の間は待機する
			Do While (mDrawPicture.WaitForSingleObject(objTempTypeInfo.hProcess, 0) = mDrawPicture.WAIT_TIMEOUT)
				' The zero-timeout wait is only a poll, so the one-second sleep sets how long each
				' check of the running installer is apart.
				mGPSThumbNail.WaitTime(1000)
			Loop 
			mDrawPicture.CloseHandle(objTempTypeInfo.hProcess)
			' OK is reported only after the launched installer's process has ended.
			mDrawPicture.ReturnDialog = DialogResult.OK
			Me.Close()
		Catch ex As Exception
			Me.Cursor = System.Windows.Forms.Cursors.Default

			System.Windows.Forms.MessageBox.Show(ex.Message, "Sky-eye", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
		End Try
	End Sub

	Private Sub frmInstall_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		''透明表示状態であれば表示状態に切り替える
		mDrawPicture.DoOpacity(Me)
	End Sub

	''_____Form_Load_イベント
	Private Sub frmInstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Opacity = 100

		' Cancel is the default, so any close except a finished install reports Cancel.
		mDrawPicture.ReturnDialog = DialogResult.Cancel
		Dim strAppName As String
		Dim strText As String
		strAppName = String.Empty

		Me.PicSkyEye.Visible = False
		Me.PicZipCompress.Visible = False
		Me.PicMapgetPro.Visible = False

		Me.PicZipCompress.Location = New System.Drawing.Point(PicSkyEye.Left, PicSkyEye.Top)
		Me.PicMapgetPro.Location = New System.Drawing.Point(PicSkyEye.Left, PicSkyEye.Top)

        ' The paths come from the frmMapgetPro default instance, so they must be set there before
        ' this form loads.
        With frmMapgetPro
            TempDataFolderPath = .TempDataFolderPath
            TempFolderName = .TempFolderName
            ZipFileName = .ZipFileName
        End With
        ' This name must match the file inside the zip, because it is both the file polled for and
        ' the one launched.
        UnZipFileName = "Mapget.msi"
        strAppName = "「Mapget Pro」"
        PicMapgetPro.Visible = True

        Me.Text = strAppName & "のインストール"

		strText = strAppName & "のダウンロードが成功しました。" & vbCrLf & vbCrLf & _
				  ".引き続きインストールを実行しますか？" & vbCrLf & _
				  "インストールを開始する場合は「インストール開始」ボタンを押してください。"

		Label1.Text = strText
	End Sub

	Private Sub frmInstall_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		' Focusing the install button lets Enter start the install at once.
		If (btnInstall.Visible) Then
			btnInstall.Select()
		End If
	End Sub
End Class
