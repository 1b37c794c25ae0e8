' Builds an on-disk thumbnail catalog for the folder shown in the thumbnail panel, and runs the
' button that stops or resumes thumbnail loading. MakeCatalogFile picks or registers a numbered
' .phm file under the application-data Sky-eye\Thumb folder. It renders each file into a
' fixed-size 24-bit DIB, hands that DIB to SaveCatalogThumbnail, and polls m_FlagBreak between
' files. SetbtnBreakText stores the button's mode in its caption. btnBreak_Click reads that
' caption back and either sets m_FlagBreak or restarts loading through RemakeThumbBitmap. It
' restarts only when DuringThumbNailShow finds the thumbnails partly loaded, and RemakeThumbBitmap
' reads from the catalog when FlagUseCatalog allows.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Sky_eye.cPublicVar

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "メンバー"

#End Region


#Region "フォルダIN/OUT ファイル作成・削除 クリップボード"
    ''' <summary>
    ''' Runs only when mstrPath exists, intFileKen is nonzero, the current shell item is not a WPD
    ''' path and the user does not answer No. Otherwise it returns without changing any state. The
    ''' scroll bar, panel and tree stay disabled for the whole run and are re-enabled at
    ''' FunctionExit.
    ''' </summary>
    Private Sub MakeCatalogFile()

        Dim lWidth As Integer
        Dim lHeight As Integer
        Dim lLeft As Integer
        Dim lTop As Integer
        Dim myDIB As Integer
        Dim myPixcel As Integer
        Dim strTempFile As String = vbNullChar
        Dim MyDIBHDC As Integer
        Dim Myhdc As Integer
        Dim mygraphics As Graphics
        Dim mySourceW As Integer
        Dim mr As mPrintPreview.RECTEx
        Dim myhbrush As Integer
        Dim myReBrush As Integer
        Dim lngOrgY As Integer
        Dim lngOrgX As Integer
        Dim lngBPP As Integer

        Dim mybi As New BITMAPINFO

        Myhdc = Nothing
        mygraphics = Nothing

        If My.Computer.FileSystem.DirectoryExists(mstrPath) Then
            If intFileKen <> 0 Then

                If m_Csh IsNot Nothing AndAlso mWPD.IsWPD(m_Csh.Path) Then
                    ' WPDのときは対応できないのでスキップ
                Else
                    If MessageBox.Show("現在サムネイル欄に表示されているフォルダの一時ファイルを作成します。よろしいですか？", "Sky-eye2", MessageBoxButtons.YesNo, MessageBoxIcon.Information) <> DialogResult.No Then
                        Application.DoEvents()

                        '再描画禁止
                        FlagScroll = True

                        ' Clears any earlier break request so that a stale flag does not stop the
                        ' loop after its first file.
                        m_FlagBreak = False
                        VScroll1.Enabled = False
                        PicPanel.Enabled = False
                        Tv1.Enabled = False

                        mygraphics = PicPanel.CreateGraphics
                        Try
                            ' Myhdc serves only as the reference DC for the compatible DCs and DIB
                            ' sections below, and it is released at FunctionExit.
                            Myhdc = GdiHandles.HdcFromGraphics(mygraphics)

                            ' Any catalog still open for writing is closed before
                            ' emCatalogFilePath and emFileHandle are reassigned, so the old handle
                            ' is not lost.
                            CatalogFileUnMap()
                            If emFlagCatalogOpen Then
                                WriteCloseCatalogFile(emFileHandle)
                                emFlagCatalogOpen = False
                                emFileHandle = 0
                            End If

                            Dim myDir As String
                            myDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                            ' Adds a trailing separator so that "Sky-eye" becomes a subfolder of
                            ' the application-data path instead of being glued onto its last name.
                            If myDir.Substring(myDir.Length - 1, 1) <> strPathSeparatorChar Then myDir = myDir & strPathSeparatorChar

                            myDir = myDir & "Sky-eye" & strPathSeparatorChar
                            strTempFile = myDir & "Thumb"
                            If Not DirectoryExists(strTempFile, False) Then
                                Directory.CreateDirectory(strTempFile)
                            End If

                            ' myCatalogEntryNum stays 0 unless an existing table passes
                            ' CatalogTableCheck. A result of zero or less wipes the catalog
                            ' folder.
                            Dim myCatalogEntryNum As Integer = 0
                            strTempFile = strTempFile & strPathSeparatorChar
                            If File.Exists(strTempFile & "CatalogTable.lst") Then
                                myCatalogEntryNum = CatalogTableCheck(strTempFile & "CatalogTable.lst")
                                If myCatalogEntryNum <= 0 Then
                                    DeleteAllCatalogFile(strTempFile)
                                End If
                            End If

                            Dim myTEntryNum As Integer
                            Dim sFile As String

                            emFlagCatalogOpen = False

                            lWidth = MyW
                            lHeight = MyH

                            sFile = mstrPath
                            ' Three cases follow: the folder is already in the table, the table
                            ' exists but lacks the folder, or there is no table.
                            If File.Exists(strTempFile & "CatalogTable.lst") Then
                                myTEntryNum = GetCatalogFileNum(strTempFile & "CatalogTable.lst", sFile)
                                If myTEntryNum <= 0 Then
                                    myTEntryNum = GetEntryNum(strTempFile & "CatalogTable.lst")
                                    ' When GetEntryNum yields 0, the number falls back to the
                                    ' checked entry count plus one. For example, a count of 5
                                    ' gives "0000006.phm".
                                    If myTEntryNum = 0 Then myTEntryNum = myCatalogEntryNum + 1
                                    emCatalogFilePath = strTempFile & String.Format("{0:D7}", myTEntryNum) & ".phm"
                                    Dim myCatalogTitle As String = Path.GetFileNameWithoutExtension(emCatalogFilePath)
                                    AppendCatalogTable(strTempFile & "CatalogTable.lst", sFile, myTEntryNum)
                                    emFlagCatalogOpen = WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, lWidth, lHeight, emFileHandle)
                                Else
                                    ' The folder already has an entry, so its existing numbered
                                    ' file is reopened for writing.
                                    emCatalogFilePath = strTempFile & String.Format("{0:D7}", myTEntryNum) & ".phm"
                                    Dim myCatalogTitle As String = Path.GetFileNameWithoutExtension(emCatalogFilePath)
                                    emCatalogFilePath = strTempFile & String.Format("{0:D7}", myTEntryNum) & ".phm"
                                    emFlagCatalogOpen = WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, lWidth, lHeight, emFileHandle)
                                End If
                            Else
                                ' With no table, leftover files are wiped and myCatalogEntryNum is
                                ' still 0, so the catalog becomes "0000001.phm". OpenCatalogTable
                                ' then starts a table holding this folder.
                                DeleteAllCatalogFile(strTempFile)

                                emCatalogFilePath = strTempFile & String.Format("{0:D7}", myCatalogEntryNum + 1) & ".phm"
                                Dim myCatalogTitle As String = Path.GetFileNameWithoutExtension(emCatalogFilePath)
                                OpenCatalogTable(strTempFile & "CatalogTable.lst", mstrPath)

                                emFlagCatalogOpen = WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, lWidth, lHeight, emFileHandle)
                            End If
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "Sky-eye2", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' Skips the render loop but still runs the cleanup at FunctionExit,
                            ' which restores the controls and releases the DC.
                            GoTo FunctionExit
                        End Try

                        If emFlagCatalogOpen = False Then
                            MessageBox.Show("一時ファイルが開けません。", "Sky-eye2", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            Try

                                mybi.Initialize()
                                ' A positive biHeight makes a bottom-up DIB, and biCompression 0
                                ' is BI_RGB. Every thumbnail shares this MyW by MyH geometry, so
                                ' one header serves each CreateDIBSection call.
                                With mybi.bmiHeader
                                    .biSize = Marshal.SizeOf(mybi.bmiHeader)
                                    .biBitCount = 24
                                    .biHeight = MyH
                                    .biWidth = MyW
                                    .biPlanes = 1
                                    .biCompression = 0
                                End With

                                Dim FlagEXIF As Boolean
                                FlagEXIF = cPublicVar.m_FlagUseExifPic

                                With ProgressBar1
                                    .Minimum = 0
                                    ' The maximum is intFileKen because progress counts files
                                    ' only, not the folder entries that come first.
                                    .Maximum = intFileKen
                                    .Value = 0
                                    .Visible = True
                                End With
                                ' Folders occupy the first intFolderKen slots, so the loop starts
                                ' after them. strMyFile is indexed from 1: with intFolderKen = 3,
                                ' f = 3 reads strMyFile(1). The Q bound check ends the loop early
                                ' when Q is shorter than intTotalKen.
                                For f As Integer = intFolderKen To intTotalKen - 1
                                    If f > GetUbound(Q) Then
                                        Exit For
                                    End If
                                    Dim myInt As Integer = Q(f)
                                    If ProgressBar1.Maximum >= (f + 1 - intFolderKen) Then ProgressBar1.Value = f + 1 - intFolderKen
                                    Dim myfnameOnly As String = strMyFile(f + 1 - intFolderKen)
                                    Dim myfname As String = mstrPath & myfnameOnly

                                    Dim srcMemDC As Integer
                                    Dim myMemBitmap As Integer
                                    Dim myiRtn As Integer
                                    Dim prevDibObject As Integer
                                    Dim mydwBmHeight As Integer

                                    Dim prevSrcObject As Integer

                                    ' A return of 0 means success. A nonzero myMemBitmap is a
                                    ' decoded image, and zero leads to the icon path. The lngOrgY,
                                    ' lngOrgX and lngBPP variables passed here are later passed
                                    ' unchanged to SaveCatalogThumbnail.
                                    myiRtn = DrawPic(myfname,
                                             myMemBitmap,
                                             MyW,
                                             MyH,
                                             FlagEXIF,
                                             lngOrgY,
                                             lngOrgX,
                                             lngBPP, True)
                                    ' A nonzero return skips both drawing and saving, so that file
                                    ' gets no thumbnail written.
                                    If myiRtn = 0 Then
                                        If myMemBitmap Then
                                            Dim bmpInfo As BitmapEx
                                            srcMemDC = CreateCompatibleDC(Myhdc)
                                            prevSrcObject = SelectObject(srcMemDC, myMemBitmap)
                                            ' The source size is read from the GDI bitmap itself
                                            ' because DrawPic's bitmap need not match MyW by MyH.
                                            GetBitmapObject(myMemBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmpInfo)
                                            mySourceW = bmpInfo.bmWidth
                                            mydwBmHeight = bmpInfo.bmHeight
                                            ' PicRect receives the source size and the MyW by MyH
                                            ' box. The lLeft, lTop, lWidth and lHeight it is given
                                            ' become the StretchBlt destination rectangle, so
                                            ' after the first file lWidth and lHeight need not
                                            ' still equal MyW and MyH.
                                            PicRect(lLeft,
                                                    lWidth,
                                                    lTop,
                                                    lHeight,
                                                    mySourceW,
                                                    mydwBmHeight,
                                                    MyH,
                                                    MyW)
                                            myDIB = CreateDIBSection(Myhdc,
                                                                     mybi,
                                                                     0,
                                                                     myPixcel,
                                                                     0,
                                                                     0)
                                            If myDIB Then
                                                MyDIBHDC = CreateCompatibleDC(Myhdc)
                                                prevDibObject = SelectObject(MyDIBHDC, myDIB)
                                                SetRect(mr, 0, 0, MyW, MyH)
                                                ' The light gray fill shows in any margin that the
                                                ' destination rectangle leaves around the scaled
                                                ' image.
                                                myhbrush = CreateSolidBrush(RGB(224, 224, 224))
                                                myReBrush = SelectObject(MyDIBHDC, myhbrush)
                                                FillRect(MyDIBHDC, mr, myhbrush)
                                                SelectObject(MyDIBHDC, myReBrush)
                                                DeleteObject(myhbrush)
                                                SetStretchBltMode(MyDIBHDC, STRETCH_HALFTONE)
                                                ' GDI expects the brush origin to be reset after
                                                ' switching to HALFTONE mode; otherwise brush
                                                ' patterns can be misaligned.
                                                SetBrushOrgEx(MyDIBHDC, 0, 0, 0)
                                                StretchBlt(MyDIBHDC,
                                                           lLeft, lTop, lWidth, lHeight,
                                                           srcMemDC,
                                                           0, 0, mySourceW, mydwBmHeight,
                                                           SRCCOPY)
                                                ' prevDibObject holds the object that was selected
                                                ' before myDIB. Restoring it before DeleteDC frees
                                                ' myDIB from the DC, so it can still be saved and
                                                ' then deleted.
                                                SelectObject(MyDIBHDC, prevDibObject)
                                                DeleteDC(MyDIBHDC)
                                            End If

                                            ' The DrawPic bitmap must be deselected from the DC
                                            ' before either is deleted; prevSrcObject holds the
                                            ' object that was there first.
                                            SelectObject(srcMemDC, prevSrcObject)
                                            DeleteDC(srcMemDC)
                                            ' The decoded bitmap is freed on every file, and only
                                            ' myDIB survives long enough to be saved.
                                            DeleteObject(myMemBitmap)
                                            If emFlagCatalogOpen Then
                                                SaveCatalogThumbnail(myfnameOnly, Myhdc, myDIB, MyW, MyH, lngBPP, lngOrgY, lngOrgX, emFileHandle)
                                            End If
                                        Else
                                            '今動画
                                            myDIB = CreateDIBSection(Myhdc, mybi, 0, myPixcel, 0, 0)
                                            If myDIB Then
                                                ' Files without a decoded bitmap get an icon drawn
                                                ' straight into the DIB, without the gray background
                                                ' fill.
                                                DrawFileIcon(myfname, myDIB, Myhdc)
                                            End If
                                            If emFlagCatalogOpen Then
                                                SaveCatalogThumbnail(myfnameOnly, Myhdc, myDIB, MyW, MyH, lngBPP, lngOrgY, lngOrgX, emFileHandle)
                                            End If
                                        End If
                                    End If

                                    ' Deleting and zeroing the DIB here on every pass means a
                                    ' later file that creates no DIB cannot delete or save an
                                    ' already freed handle.
                                    If myDIB Then
                                        DeleteObject(myDIB)
                                        myDIB = 0
                                    End If

                                    ' Lets pending clicks and form closing run, so btnBreak_Click
                                    ' can set m_FlagBreak when the button reads "作成中止".
                                    Application.DoEvents()

                                    If m_FlagBreak Or FlagFormClosed Then
                                        MessageBox.Show("一時ファイルの作成を中止しました。", "Sky-eye2", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Exit For
                                    End If

                                Next f

                            Catch ex As Exception
                                MessageBox.Show(ex.Message, "Sky-eye2", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End Try
                        End If
' Reached both by normal flow and by the GoTo, so the catalog file is closed and the controls
' restored on every path that got past the confirmation.
FunctionExit:
                        If emFlagCatalogOpen Then
                            WriteCloseCatalogFile(emFileHandle)
                            emFlagCatalogOpen = False
                            emFileHandle = 0
                        End If

                        ' The HDC belongs to mygraphics, so it is released before the Graphics
                        ' object is disposed.
                        If Myhdc Then GdiHandles.ReleaseHdcOf(mygraphics, Myhdc)
                        If Not mygraphics Is Nothing Then mygraphics.Dispose()

                        '環境の復帰
                        With ProgressBar1
                            .Value = 0
                        End With

                        FlagScroll = False

                        m_FlagBreak = False
                        VScroll1.Enabled = True
                        PicPanel.Enabled = True
                        Tv1.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the listed files include both entries with a zero ThumbBitmap handle
    ''' and entries with a nonzero one. For example, handles 0, 123 and 0 give True, while all-zero
    ''' or all-nonzero handles give False. Entries whose index lies past ThumbBitmap's bound are
    ''' ignored, and an empty file list returns False at once.
    ''' </summary>
    Private Function DuringThumbNailShow() As Boolean
        Dim lngTemp As Integer
        Dim FolderYes As Boolean
        Dim FolderNot As Boolean

        If intFileKen = 0 Then Return False
        FolderYes = False
        FolderNot = False

        For i As Integer = intFolderKen To intTotalKen - 1
            If i > GetUbound(Q) Then
                Exit For
            End If
            lngTemp = Q(i)
            ' Q maps each list position to an index into ThumbBitmap, so the bound is checked
            ' before reading.
            If lngTemp <= GetUbound(ThumbBitmap) Then
                If ThumbBitmap(lngTemp) = 0 Then
                    FolderYes = True
                Else
                    FolderNot = True
                End If
            End If
        Next

        If FolderNot And FolderYes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Restarts thumbnail loading for the current folder and reads from the catalog only when
    ''' FlagUseCatalog is set and ReadOpenCatalogFile returns a nonzero handle for an existing
    ''' emCatalogFilePath. In step-by-step mode it loads only intThumbKen files from intFolderKen
    ''' on, with no progress bar. Otherwise it loads all intFileKen files and shows progress plus
    ''' the break button labelled for stopping.
    ''' </summary>
    Private Sub RemakeThumbBitmap()

        Dim myUseCatalog As Boolean
        Dim myCatalogFile As Integer

        If FlagUseCatalog Then
            myCatalogFile = 0
            If My.Computer.FileSystem.FileExists(emCatalogFilePath) Then myCatalogFile = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
            If myCatalogFile Then
                myUseCatalog = True
            Else
                myUseCatalog = False
            End If
        Else
            myUseCatalog = False
        End If

        If m_FlagThumbNailShowStepByStep = False Then
            With ProgressBar1
                .Minimum = 0
                .Maximum = intTotalKen
                ' The bar's range spans all entries and starts at the folder count, so it fills
                ' only as files load.
                .Value = intFolderKen
                .Visible = True
            End With
            SetbtnBreakText(TriState.True)
            btnBreak.Visible = True
        End If
        SetintThumbKen()
        FlagThumbNailShowCompleted = False
        m_FlagBreak = False
        PicPanel.Select()
        If m_FlagThumbNailShowStepByStep Then
            If Not SetThumbNailhBitmap(intFolderKen, intFolderKen + intThumbKen - 1, True, myUseCatalog, False, False) Then Exit Sub
        Else
            ' On a False return both branches leave the break button and progress bar as they are,
            ' skipping the hide and reset below.
            If Not SetThumbNailhBitmap(intFolderKen, intFolderKen + intFileKen - 1, True, myUseCatalog, False, False) Then GoTo FunctionExit
        End If
        btnBreak.Visible = False
        ProgressBar1.Value = 0
FunctionExit:
    End Sub

    ''' <summary>
    ''' The caption doubles as the button's mode: True means stop loading, False means resume
    ''' loading, and any other value means stop catalog creation. btnBreak_Click matches these exact
    ''' strings.
    ''' </summary>
    Private Sub SetbtnBreakText(ByVal Flag As TriState)
        Select Case Flag
            Case TriState.True
                btnBreak.Text = "読込中止!"
            Case TriState.False
                btnBreak.Text = "読込再開!"
            Case Else
                btnBreak.Text = "作成中止"
        End Select

    End Sub

    Private Sub btnBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBreak.Click
        ' Dispatches on the caption set by SetbtnBreakText, so a changed string there must be
        ' changed here too. The cast assumes the sender is a ToolStripButton.
        Select Case CType(sender, ToolStripButton).Text
            Case "読込中止!"
                m_FlagBreak = True
            Case "作成中止"
                m_FlagBreak = True
            Case "読込再開!"
                ' Resuming reloads only when thumbnails are partly present; with none or all
                ' loaded the click does nothing.
                If DuringThumbNailShow Then
                    RemakeThumbBitmap()
                End If
        End Select
    End Sub

#End Region

End Class
