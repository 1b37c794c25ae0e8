' Lets the user edit the favorite-folder list: reorder entries, remove them, remove the ones whose
' folders are missing, and open a registration dialog for one entry. On load the form copies the
' m_Favorite count and arrays into its own count and three parallel arrays, and the close button
' copies them back. Every edit keeps the ListView rows and those arrays at the same index order,
' so row i always describes array element i. Keyboard input is routed to the same button handlers,
' and the move buttons use SwapItem or a shift loop to keep the arrays in step with the rows.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class frmFavoriteFolderEdit
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Working count of entries; it should equal ListView1.Items.Count and the number of elements
    ''' in use in the three arrays below.
    ''' </summary>
    Public tmpIntken As Integer
    ''' <summary>
    ''' tmpRealPath, tmpVirtualPath and tmpRegName are parallel arrays: element i of each describes
    ''' the same entry, and tmpRegName(i) is the text shown in ListView row i.
    ''' </summary>
    Public tmpRealPath() As String
    Public tmpVirtualPath() As String
    Public tmpRegName() As String
    ''' <summary>
    ''' These three fields pass data to and from the registration dialog opened by
    ''' RegFavoriteSetting.
    ''' </summary>
    Public FavoriteRegFolderVirtualPath As String   '登録する仮想パス
    Public FavoriteRegFolderPath As String  '登録する実パス
    Public FlagAlreadyRegged As Boolean     '仮想パスが重複の場合True

    '=============================================================
    '　処理概要 : ボタン描画
    '　ＮＯ：00323
    '=============================================================
    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        ' Drawing of the close button is handed to btnOKDrawIcon with the button and its paint
        ' surface.
        Call btnOKDrawIcon(sender, e.Graphics)
    End Sub


    '全解除ボタン
    Private Sub cmdAllDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllDelete.Click

        If Me.ListView1.Items.Count = 0 Then Exit Sub

        If MessageBox.Show("すべての登録データを解除します。よろしいですか？", "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = _
                                                                                                            Windows.Forms.DialogResult.No Then Exit Sub

        ' Only the working copy is cleared here; the m_Favorite arrays change only when the close
        ' button handler copies back.
        With Me.ListView1
            .Items.Clear()
            .Refresh()
            tmpIntken = 0   '登録件数をゼロにする
            ' ReDim Preserve (0) keeps one slot in each array, but with tmpIntken at 0 the close
            ' handler copies nothing and sets the m_Favorite arrays to Nothing.
            ReDim Preserve tmpRealPath(0)
            ReDim Preserve tmpVirtualPath(0)
            ReDim Preserve tmpRegName(0)
        End With

    End Sub

    '選択フォルダの解除
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim ValIndex As Integer
        Dim Maxint As Integer
        Dim i As Integer

        If Me.ListView1.Items.Count = 0 Then Exit Sub

        If Me.ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("フォルダを選択して下さい。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        With Me.ListView1
            ' MultiSelect is turned off in Load, so the first selected item is the only one.
            ValIndex = .SelectedItems.Item(0).Index
            If ValIndex >= 0 Then

                If MessageBox.Show("登録データ""" & ListView1.SelectedItems(0).Text & _
                                    """を解除します。よろしいですか？", "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = _
                                                                                                     Windows.Forms.DialogResult.No Then Exit Sub

                ' Maxint keeps the row count from before the removal, which the array shift below
                ' needs.
                Maxint = .Items.Count
                .Items.RemoveAt(ValIndex)   '削除リストの番号のデータを削除する
                tmpIntken = tmpIntken - 1   '登録件数-1   
                ' Selection moves to the row that slid into the removed slot; if the last row was
                ' removed, it moves to row 0. Example: 4 rows, delete index 3, leaving 3 rows; 3
                ' is not below 3, so row 0 is selected.
                If .Items.Count > 1 And ValIndex < .Items.Count Then
                    '選択範囲をリスト番号に変更する
                    .Items(ValIndex).Selected = True
                    .Items(ValIndex).Focused = True
                ElseIf .Items.Count > 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                End If

                If Maxint > 1 Then
                    If ValIndex < Maxint Then
                        ' Shifts the later entries up by one. Example: Maxint 4, ValIndex 1 means
                        ' i runs from 1 to 2, copying element 2 to 1 and element 3 to 2, and the
                        ' ReDim then trims each array to indexes 0..2.
                        For i = ValIndex To Maxint - 2
                            tmpRealPath(i) = tmpRealPath(i + 1)
                            tmpVirtualPath(i) = tmpVirtualPath(i + 1)
                            tmpRegName(i) = tmpRegName(i + 1)
                        Next
                    End If
                    ReDim Preserve tmpRealPath(tmpIntken - 1)
                    ReDim Preserve tmpVirtualPath(tmpIntken - 1)
                    ReDim Preserve tmpRegName(tmpIntken - 1)
                Else
                    ' The only entry was removed, so each array is cut back to a single leftover
                    ' slot while tmpIntken is 0.
                    ReDim Preserve tmpRealPath(0)
                    ReDim Preserve tmpVirtualPath(0)
                    ReDim Preserve tmpRegName(0)
                End If
            End If

            .Select()
        End With

    End Sub

    '======================================================
    '　処理概要   :スワップ
    '　ＮＯ       :01367,01369,01370,01371,01372,01677,N0018,N0034
    '======================================================
    Private Sub SwapItem(ByVal k As Integer, ByVal m As Integer)
        ' Exchanges entries k and m in all three arrays together so they stay aligned; the callers
        ' move the ListView row first, then call this.
        Dim strTMP As String

        strTMP = tmpRealPath(k)
        tmpRealPath(k) = tmpRealPath(m)
        tmpRealPath(m) = strTMP

        strTMP = tmpVirtualPath(k)
        tmpVirtualPath(k) = tmpVirtualPath(m)
        tmpVirtualPath(m) = strTMP

        strTMP = tmpRegName(k)
        tmpRegName(k) = tmpRegName(m)
        tmpRegName(m) = strTMP

    End Sub

    '先頭へ移動
    Private Sub cmdTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTop.Click
        Dim ValIndex As Integer
        Dim lvwStr As String
        Dim i As Integer

        Dim Fvo_real As String          '------------------------------------------------N0034
        Dim Fvo_Virtual As String
        Dim Fvo_Regname As String

        With Me.ListView1

            If .SelectedItems.Count = 0 Then Exit Sub
            ValIndex = .SelectedItems.Item(0).Index
            If ValIndex = 0 Then Exit Sub

            ' The row is rebuilt from its text alone, so only the name moves in the list, and the
            ' array loop below moves the full entry.
            lvwStr = ListView1.Items(ValIndex).Text
            .Items.RemoveAt(ValIndex)       '移動前データの削除
            .Items.Insert(0, lvwStr)        '先頭へ挿入
            .Items(0).Selected = True       '先頭選択
            .Items(0).Focused = True        '先頭フォーカス
            .Refresh()

            '-----------------------------------------------------------------N0034↓
            Fvo_real = tmpRealPath(ValIndex)
            Fvo_Virtual = tmpVirtualPath(ValIndex)
            Fvo_Regname = tmpRegName(ValIndex)

            ' Saves the entry, slides every entry above it down by one, then puts it at 0.
            ' Example: ValIndex 3 copies 2→3, 1→2 and 0→1, and the saved entry goes to 0.
            For i = ValIndex To 1 Step -1   '一つ下にコピー
                tmpRealPath(i) = tmpRealPath(i - 1)
                tmpVirtualPath(i) = tmpVirtualPath(i - 1)
                tmpRegName(i) = tmpRegName(i - 1)
            Next i

            '先頭にセット
            tmpRealPath(0) = Fvo_real
            tmpVirtualPath(0) = Fvo_Virtual
            tmpRegName(0) = Fvo_Regname
            '-----------------------------------------------------------------N0034↑

        End With

    End Sub

    '一つ上へ移動
    Private Sub cmdUpper_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpper.Click
        Dim ValIndex As Integer
        Dim lvwStr As String
        With Me.ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            ValIndex = .SelectedItems.Item(0).Index
            If ValIndex = 0 Then Exit Sub

            ' The row moves up by remove and insert at ValIndex-1, and the swap below makes the
            ' arrays match. The guard above stops index 0 from moving.
            lvwStr = ListView1.Items(ValIndex).Text
            .Items.RemoveAt(ValIndex)       '移動前データの削除
            .Items.Insert(ValIndex - 1, lvwStr) '1つ上に挿入
            .Items(ValIndex - 1).Selected = True '選択がはずれるので選択し直し
            .Items(ValIndex - 1).Focused = True  ''フォーカスがはずれるので選択し直し
            .Refresh()

            '-01370----------------------------------------------------------------------↓
            Call SwapItem(ValIndex - 1, ValIndex)
            '-01370----------------------------------------------------------------------↑
        End With

    End Sub

    '一つ下へ移動
    Private Sub cmdLower_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLower.Click
        Dim ValIndex As Integer
        Dim lvwStr As String
        With Me.ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            ValIndex = .SelectedItems.Item(0).Index
            If ValIndex = .Items.Count - 1 Then Exit Sub

            ' Mirror of the move up: the last row cannot move, and the row and the entry swap with
            ' the one below.
            lvwStr = ListView1.Items(ValIndex).Text
            .Items.RemoveAt(ValIndex) '移動前データの削除
            .Items.Insert(ValIndex + 1, lvwStr) '1つ下に挿入
            .Items(ValIndex + 1).Selected = True '選択がはずれるので選択し直し
            .Items(ValIndex + 1).Focused = True  ''フォーカスがはずれるので選択し直し
            .Refresh()

            '-01370----------------------------------------------------------------------↓
            Call SwapItem(ValIndex + 1, ValIndex)
            '-01370----------------------------------------------------------------------↑

        End With

    End Sub

    '最下段に移動
    Private Sub cmdBottom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBottom.Click
        Dim ValIndex As Integer
        Dim lvwStr As String
        Dim i As Integer

        Dim Fvo_real As String                                              '------------------------------------------------N0034
        Dim Fvo_Virtual As String
        Dim Fvo_Regname As String

        With Me.ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            ValIndex = .SelectedItems.Item(0).Index
            If ValIndex = .Items.Count - 1 Then Exit Sub

            lvwStr = ListView1.Items(ValIndex).Text
            .Items.RemoveAt(ValIndex) '移動前データの削除
            ' After RemoveAt the count is one less, so inserting at Items.Count appends the row as
            ' the last one.
            .Items.Insert(.Items.Count, lvwStr) '最下段に挿入
            .Items(.Items.Count - 1).Selected = True '選択がはずれるので選択し直し
            .Items(.Items.Count - 1).Focused = True  ''フォーカスがはずれるので選択し直し
            .Refresh()

            '-----------------------------------------------------------------N0034↓
            Fvo_real = tmpRealPath(ValIndex)
            Fvo_Virtual = tmpVirtualPath(ValIndex)
            Fvo_Regname = tmpRegName(ValIndex)

            ' The count is back to its full size here. Example: 5 rows, ValIndex 1 makes i run
            ' from 1 to 3, shifting entries 2..4 up one, and the saved entry goes to index 4.
            For i = ValIndex To ListView1.Items.Count - 2
                tmpRealPath(i) = tmpRealPath(i + 1)
                tmpVirtualPath(i) = tmpVirtualPath(i + 1)
                tmpRegName(i) = tmpRegName(i + 1)
            Next i

            tmpRealPath(.Items.Count - 1) = Fvo_real
            tmpVirtualPath(.Items.Count - 1) = Fvo_Virtual
            tmpRegName(.Items.Count - 1) = Fvo_Regname
            '-----------------------------------------------------------------N0034↑

        End With

    End Sub

    'リンク切れフォルダ全解除ボタン
    Private Sub btnNoLinkDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoLinkDelete.Click
        Dim k As Integer
        Dim szPath As String
        Dim i As Integer

        If Me.ListView1.Items.Count = 0 Then Exit Sub

        If MessageBox.Show("リンク切れフォルダ(赤字)をすべて登録解除します。よろしいですか？", "Sky-eye", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = _
                                                                                                Windows.Forms.DialogResult.No Then Exit Sub

        ' Lets pending window messages run after the confirmation box closes, before the loop
        ' starts.
        Application.DoEvents()
        ' Walks from the last row to the first, so removing row k never changes the index of a row
        ' not yet checked.
        For k = Me.ListView1.Items.Count - 1 To 0 Step -1
            szPath = tmpRealPath(k) '実パスセット
            If My.Computer.FileSystem.DirectoryExists(szPath) = False Then
                Me.ListView1.Items.RemoveAt(k)
                ' Each missing folder shifts the later entries up by one. Then tmpIntken drops by
                ' one and the arrays shrink to that count, so the next, lower k still lines up
                ' with its row.
                For i = k To GetUbound(tmpRealPath) - 1
                    tmpRealPath(i) = tmpRealPath(i + 1)
                    tmpVirtualPath(i) = tmpVirtualPath(i + 1)
                    tmpRegName(i) = tmpRegName(i + 1)
                Next

                tmpIntken -= 1


                ReDim Preserve tmpRealPath(tmpIntken - 1)
                ReDim Preserve tmpVirtualPath(tmpIntken - 1)
                ReDim Preserve tmpRegName(tmpIntken - 1)

            End If
        Next

    End Sub

    '閉じるボタン
    Private Sub cmd閉じる_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Dim i As Integer

        Call DoOpacity(Me)        '==00333==20120214

        ' The copy back to the m_Favorite values happens only in this handler. Other ways of
        ' closing the form skip it, and FormClosed then clears the working arrays.
        m_FavoriteintKen = tmpIntken

        ' The m_Favorite arrays are reallocated at the new size rather than preserved, and they
        ' become Nothing when no entries remain. In that case the copy loop below runs zero times.
        If tmpIntken > 0 Then
            ReDim m_FavoriteRealPath(tmpIntken - 1)
            ReDim m_FavoriteVirtualPath(tmpIntken - 1)
            ReDim m_FavoriteRegName(tmpIntken - 1)

        Else
            m_FavoriteRealPath = Nothing
            m_FavoriteVirtualPath = Nothing
            m_FavoriteRegName = Nothing
        End If

        For i = 0 To tmpIntken - 1
            m_FavoriteRealPath(i) = tmpRealPath(i)
            m_FavoriteVirtualPath(i) = tmpVirtualPath(i)
            m_FavoriteRegName(i) = tmpRegName(i)
        Next

        Me.Close() '閉じる

    End Sub

    Private Sub frmFavoriteFolderEdit_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged

    End Sub

    Private Sub frmFavoriteFolderEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call DoOpacity(Me)              '==00333==
    End Sub

    Private Sub frmFavoriteFolderEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any run-time error in this handler is skipped, and the handler goes on with the next
        ' statement.
        On Error Resume Next
        Dim i As Integer

        Me.Opacity = &H64 '透明度

        ' The form edits a copy: the count and arrays come from the m_Favorite values and are
        ' written back only by the close button.
        tmpIntken = m_FavoriteintKen

        If tmpIntken > 0 Then
            ReDim tmpRealPath(tmpIntken - 1)
            ReDim tmpVirtualPath(tmpIntken - 1)
            ReDim tmpRegName(tmpIntken - 1)
        End If

        For i = 0 To tmpIntken - 1
            tmpRealPath(i) = m_FavoriteRealPath(i)
            tmpVirtualPath(i) = m_FavoriteVirtualPath(i)
            tmpRegName(i) = m_FavoriteRegName(i)
        Next

        ' The broken-link button starts disabled and is enabled only if at least one entry's real
        ' path is missing.
        Me.btnNoLinkDelete.Enabled = False

        If tmpIntken > 0 Then
            With Me.ListView1
                .MultiSelect = False
                .HideSelection = False
                .View = View.Details
                .FullRowSelect = True

                .Columns.Clear()

                ' A single column sized to the list width minus 3 pixels holds the registered
                ' names.
                .Columns.Add("フォルダ名", .Width - 3)
                .Items.Clear()

                For i = 0 To tmpIntken - 1
                    .Items.Add(tmpRegName(i))
                    If My.Computer.FileSystem.DirectoryExists(tmpRealPath(i)) = True Then                       '--------------------20121102
                        ' Black rows point to existing folders, and red rows are the broken links
                        ' that btnNoLinkDelete removes.
                        .Items(i).ForeColor = Color.Black
                    Else
                        Me.btnNoLinkDelete.Enabled = True
                        .Items(i).ForeColor = System.Drawing.Color.Red
                    End If
                Next
            End With
        End If


    End Sub

    Private Sub frmFavoriteFolderEdit_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Clears the working copy on every close, so the next Load starts again from the
        ' m_Favorite values.
        tmpRealPath = Nothing
        tmpVirtualPath = Nothing
        tmpRegName = Nothing
        tmpIntken = 0   '件数をゼロにする

        '--Add 2012/11/01
        ListView1.SelectedItems.Clear()
        ListView1.Items.Clear()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Call RegFavoriteSetting()
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' The Delete key runs the same path as the delete button, including its confirmation box.
        Select Case e.KeyCode
            Case Keys.Delete
                cmdDelete.PerformClick()
        End Select
    End Sub
    ''' <summary>
    ''' Sends the selected entry's real and virtual paths to the registration dialog through public
    ''' fields. After the dialog closes as OK, it rebuilds the list from the working arrays and
    ''' selects the same row again.
    ''' </summary>
    Private Sub RegFavoriteSetting()
        Dim ValIndex As Integer
        Dim ix As Integer
        Dim srchStr As String
        Dim Flag As Boolean

        If Me.ListView1.Items.Count = 0 Then Exit Sub
        If Me.ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("項目を選択してください。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ValIndex = ListView1.SelectedItems(0).Index         '選択インデックスを保持

        ' This is the only place in this form that writes FlagAlreadyRegged; it is reset to False
        ' before the dialog so a value left from an earlier call can't carry over.
        FlagAlreadyRegged = False       '仮想URLの重複チェックフラグ
        FavoriteRegFolderPath = tmpRealPath(ValIndex)
        FavoriteRegFolderVirtualPath = tmpVirtualPath(ValIndex)
        srchStr = FavoriteRegFolderVirtualPath
        ' The dialog is modal, so the lines below run only after it closes and m_ReturnDialog is
        ' read.
        frmRegFavorite.ShowDialog(Me)
        System.Windows.Forms.Application.DoEvents()     '==00333==
        If m_ReturnDialog = Windows.Forms.DialogResult.OK Then
            If tmpIntken > 0 Then
                Flag = False
                ' Flag becomes True only when the dialog reported a duplicate and some entry's
                ' virtual path matches FavoriteRegFolderVirtualPath, ignoring case.
                If FlagAlreadyRegged = True Then
                    If tmpIntken > 0 Then
                        For ix = 0 To tmpIntken - 1
                            If tmpVirtualPath(ix).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                                Flag = True
                                Exit For
                            End If
                        Next
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()     '==00333==
                If Flag = False Then
                    ' When no existing entry matched and the list already holds 20 rows, the
                    ' warning is shown and the method returns without rebuilding the list.
                    If ListView1.Items.Count = 20 Then
                        MessageBox.Show("登録数は20個までです。これ以上登録できません。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If

                btnNoLinkDelete.Enabled = False
                With Me.ListView1
                    ' The rows are rebuilt from the arrays so that any change to them while the
                    ' dialog was open shows, and the row colors and the broken-link button state
                    ' are set again.
                    .Items.Clear()

                    For ix = 0 To tmpIntken - 1
                        .Items.Add(tmpRegName(ix))
                        If My.Computer.FileSystem.DirectoryExists(tmpRealPath(ix)) = True Then
                            .Items(ix).ForeColor = Color.Black
                        Else
                            btnNoLinkDelete.Enabled = True
                            .Items(ix).ForeColor = System.Drawing.Color.Red
                        End If
                    Next

                    ' The earlier selection is restored only if that index still exists after the
                    ' rebuild.
                    If ValIndex >= 0 And ValIndex <= .Items.Count - 1 Then
                        .Items(ValIndex).Selected = True
                        .Items(ValIndex).Focused = True
                    End If
                    .Select()

                End With

            End If
        End If


    End Sub
    Private Sub btnRegFavoriteSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegFavoriteSetting.Click
        Call RegFavoriteSetting()
    End Sub


    '====================Windows.Formsでは、フォームのAcceptButtonに設定されているボタンを押す場合、
    'プログラムから押さないと、Enterキーで、Focusの効果が発揮されない。
    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim keySt As Boolean
        Dim keyM As Keys

        ' Control.ModifierKeys reads the live Ctrl state, so Ctrl with an arrow moves the row to
        ' the top or bottom, and a plain arrow moves it one step.
        keyM = Control.ModifierKeys
        If (keyData And Keys.KeyCode) = Keys.Left Or _
            (keyData And Keys.KeyCode) = Keys.Up Then
            ' Left and Up both map to upward moves, and Right and Down to downward moves. These
            ' keys count as handled, so the base class does not process them.
            If (keyM And Keys.Control) <> 0 Then
                cmdTop.PerformClick()           'コントロールキー+矢印キー
                keySt = True
            Else
                cmdUpper.PerformClick()
                keySt = True
            End If
        ElseIf (keyData And Keys.KeyCode) = Keys.Right Or _
            (keyData And Keys.KeyCode) = Keys.Down Then
            If (keyM And Keys.Control) <> 0 Then
                cmdBottom.PerformClick()           'コントロールキー+矢印キー
                keySt = True
            Else
                cmdLower.PerformClick()
                keySt = True
            End If
        Else
            ' All other keys get the normal dialog key handling, such as AcceptButton and Tab.
            keySt = MyBase.ProcessDialogKey(keyData)
        End If
        Return keySt
    End Function

    '-----------------------------------------------------0333
    Private Sub frmFavoriteFolderEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub
    '-----------------------------------------------------0333
End Class
