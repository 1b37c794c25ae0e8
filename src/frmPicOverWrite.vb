' Shows a dialog that compares a source and a destination of the same name, with each one's shell
' icon, size and last write time, and stores the user's choice in m_OverWriteReturnKind. Load
' reads both paths and the file-or-folder flag from frmMain, and the parent path from
' mDrawPicture.mstrPath. Each button sets the choice and closes the dialog, and closing disposes
' the icon bitmaps that Load created. The choice is set to overwrite before any button is pressed,
' so closing the window any other way counts as overwrite.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Form

Public Class frmPicOverWrite
    ''' <summary>
    ''' The bitmaps belong to this form because Load created them. Setting each Image to Nothing
    ''' keeps the PictureBoxes from painting a disposed bitmap.
    ''' </summary>
    Private Sub frmPicOverWrite_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SrcPic.Image IsNot Nothing Then
            SrcPic.Image.Dispose()
            SrcPic.Image = Nothing
        End If

        If DestPic.Image IsNot Nothing Then
            DestPic.Image.Dispose()
            DestPic.Image = Nothing
        End If
    End Sub

    Private Sub frmPicOverWrite_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FileID As Integer
        Dim SHFI As New ShellDll.SHFILEINFO
        Dim Flags As Integer
        Flags = &H100   'SHGFI_ICON

        '//ファイルアイコンを取得する
        ShellDll.SHGetFileInfo(frmMain.emSrcFileFolderPath, 0, SHFI, Marshal.SizeOf(SHFI), Flags)
        ' If the shell returns no icon, hIcon stays zero and the picture box is left empty.
        If SHFI.hIcon <> IntPtr.Zero Then
            Dim imag As New Bitmap(SrcPic.Width, SrcPic.Height)
            Dim gWindow As Graphics = Graphics.FromImage(imag)
            ' DrawIcon needs a device context, so one is borrowed from the bitmap's Graphics and
            ' must be released before the bitmap is shown.
            FileID = GdiHandles.HdcFromGraphics(gWindow)
            ShellDll.DrawIcon(FileID, 0, 0, SHFI.hIcon)
            GdiHandles.ReleaseHdcOf(gWindow, FileID)
            SrcPic.Image = imag
            '//Iconの解放
            ShellDll.DestroyIcon(SHFI.hIcon)
            ' Clearing the handle lets the destination check below test only the second
            ' SHGetFileInfo call, so an icon that was already destroyed is never drawn again.
            SHFI.hIcon = IntPtr.Zero
        End If
        ShellDll.SHGetFileInfo(frmMain.emDestFileFolderPath, 0, SHFI, Marshal.SizeOf(SHFI), Flags)
        If SHFI.hIcon <> IntPtr.Zero Then
            Dim imag As New Bitmap(DestPic.Width, DestPic.Height)
            Dim gWindow As Graphics = Graphics.FromImage(imag)
            FileID = GdiHandles.HdcFromGraphics(gWindow)
            ShellDll.DrawIcon(FileID, 0, 0, SHFI.hIcon)
            GdiHandles.ReleaseHdcOf(gWindow, FileID)
            DestPic.Image = imag
            '//Iconの解放
            ShellDll.DestroyIcon(SHFI.hIcon)
        End If

        '初期確認処理を実行
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite
        Dim strDispFileName As String
        ' The file branch names the destination file, while the folder branch names the source
        ' folder.
        If frmMain.emFileFolderOverWrite = frmMain.EnumFileFolderOverWrite.MM_File Then
            strDispFileName = System.IO.Path.GetFileName(frmMain.emDestFileFolderPath)
            lblPath.Text = mDrawPicture.mstrPath & vbCrLf & "このフォルダには既に" & strDispFileName & "ファイルが存在します。"
            ' GetFileSize's value is shown unchanged with a KB suffix.
            SrcFileSize.Text = "ファイルサイズ：" & Space(1) & frmMain.GetFileSize(frmMain.emSrcFileFolderPath).ToString & "KB"
            Dim fi As New System.IO.FileInfo(frmMain.emSrcFileFolderPath)
            SrcFileLastWriteTime.Text = "更新日時：" & Space(1) & fi.LastWriteTime.ToString

            DestFileSize.Text = "ファイルサイズ：" & Space(1) & frmMain.GetFileSize(frmMain.emDestFileFolderPath).ToString & "KB"
            fi = New System.IO.FileInfo(frmMain.emDestFileFolderPath)
            DestFileLastWriteTime.Text = "更新日時：" & Space(1) & fi.LastWriteTime.ToString
        Else
            Dim Di As System.IO.DirectoryInfo
            Dim Size As Double
            Dim dispSize As String

            Size = Size / 1024
            Size = Size / 1024
            dispSize = Size.ToString("#####0.00") & Space(1) & "MB"


            Di = New System.IO.DirectoryInfo(frmMain.emSrcFileFolderPath)
            strDispFileName = Di.Name
            lblPath.Text = mDrawPicture.mstrPath & vbCrLf & "このフォルダには既に" & strDispFileName & "フォルダが存在します。"


            Size = mDrawPicture.GetDirectorySizeEx(Di)
            ' Dividing by 1024 twice turns bytes into megabytes, so 5,242,880 bytes becomes 5120
            ' and then 5, shown as "5.00 MB". The format always keeps at least one digit before
            ' the point and two after it.
            Size = Size / 1024
            Size = Size / 1024
            dispSize = Size.ToString("#####0.00") & Space(1) & "MB"
            SrcFileSize.Text = "フォルダサイズ：" & Space(1) & dispSize
            SrcFileLastWriteTime.Text = "更新日時：" & Space(1) & Di.LastWriteTime.ToString

            Di = New System.IO.DirectoryInfo(frmMain.emDestFileFolderPath)
            Size = mDrawPicture.GetDirectorySizeEx(Di)
            Size = Size / 1024
            Size = Size / 1024
            dispSize = Size.ToString("#####0.00") & Space(1) & "MB"
            DestFileSize.Text = "ファイルサイズ：" & Space(1) & dispSize
            DestFileLastWriteTime.Text = "更新日時：" & Space(1) & Di.LastWriteTime.ToString
        End If

    End Sub

    Private Sub frmPicOverWrite_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus starts on the overwrite button, so pressing Enter right away chooses overwrite.
        btnOverWrite.Select()
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to btnOverWrite.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOverWrite.Click
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OverWrite
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_No
        Me.Close()
    End Sub

    Private Sub btnAllOverWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllOverWrite.Click
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_AllOverWrite
        Me.Close()
    End Sub

    Private Sub btnAllNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllNo.Click
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_AllNo
        Me.Close()
    End Sub

    ''' <summary>
    ''' This "all other name" button records MM_OtherName, and it is the only choice that asks the
    ''' caller to rename instead of overwrite or skip.
    ''' </summary>
    Private Sub btnAllOtherName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllOtherName.Click
        m_OverWriteReturnKind = EnumOverWriteReturnKind.MM_OtherName
        Me.Close()
    End Sub

End Class
