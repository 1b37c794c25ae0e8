' Lets the user pick a folder and a display name for one entry in a favorites list capped at 20,
' on behalf of either the main form or the favorite-folder editor, depending on this form's owner.
' Load copies the shared m_Favorite arrays into private parallel working arrays and prefills the
' name when the folder's virtual path is already listed. The browse button swaps the folder
' through the shell folder dialog. OK renames a matched entry in place or inserts a new one at
' index 0, then writes the arrays back to the parent's storage. The outcome goes out through
' mDrawPicture.m_ReturnDialog and the parent's late-bound properties, which Option Strict Off
' allows.
Option Strict Off
Option Explicit On
Friend Class frmRegFavorite
    Inherits System.Windows.Forms.Form
	'-----------------------------------------------------------------------------
	'「登録名・登録フォルダの設定」フォーム [frmRegFavorite](Form) (Ver 2.0.0) Code
	'-----------------------------------------------------------------------------
	' FileName      : frmRegFavorite.frm
	' Content       : Sky-eye2 メインフォーム/[登録]→[登録名・登録フォルダの設定]のフォーム
	' Data          : 2017/05/29
	'-----------------------------------------------------------------------------
	Private FlagLoad As Boolean
	
	''' <summary>
	''' Real folder path being registered; after browsing it always ends with strPathSeparatorChar.
	''' The virtual path below is the key that Load and OK use to match existing entries.
	''' </summary>
	Private emTree1NodePath As String
	Private emTree1VirtualPath As String

	''' <summary>
	''' While True, txtRegName_TextChanged ignores changes, so that Load can fill the name box
	''' without toggling btnOK.
	''' </summary>
	Private FlagText As Boolean
	
	''' <summary>
	''' Working copy of the favorites. The three arrays are parallel, so index i in each describes
	''' the same entry, and new entries are put at index 0.
	''' </summary>
	Private tmpIntken As Integer 'Favorite登録数
	Private tmpRealPath() As String 'Favorite項目の実パスの保存用
	Private tmpVirtualPath() As String 'Favorite項目の仮想パスの保存用
	Private tmpRegName() As String 'Favorite項目の登録名の保存用
	
	''' <summary>
	''' Set only by Load when the registered folder is missing; OK and btnUnReg use it to find and
	''' drop that stale entry.
	''' </summary>
	Private InValidTree1NodePath As String = String.Empty
	Private InValidVirtualPath As String = String.Empty
	
	''' <summary>
	''' Either frmMain or frmFavoriteFolderEdit, chosen in Load from the owner's name; its members
	''' are reached by late binding.
	''' </summary>
	Private RegFavoriteParentForm As Object
	
	''' <summary>
	''' Kept in a field so the callback delegate stays reachable while native SHBrowseForFolder may
	''' still call it.
	''' </summary>
	Dim newProcAddr As mDrawPicture.VBSHBrowseCallbackProcDelegate
	
	''' <summary>
	''' When True, browsing changes only the folder and leaves the registered name untouched; Load
	''' sets it to False.
	''' </summary>
	Private FlagAlbumTemplateFolder As Boolean
	
	Private Sub btnOK_Paint(ByVal sender As Object, _
		ByVal e As System.Windows.Forms.PaintEventArgs) _
		Handles btnOK.Paint
		'ボタンを描画する
		Call mDrawPicture.btnOKDrawIcon(CType(sender, Button), e.Graphics)
	End Sub
	
	Private Sub btnCancel_Paint(ByVal sender As Object, _
		ByVal e As System.Windows.Forms.PaintEventArgs) _
		Handles btnCancel.Paint
		'ボタンを描画する
		Call mDrawPicture.btnCancelDrawIcon(CType(sender, Button), e.Graphics)
	End Sub
	
	''' <summary>
	''' The caller reads m_ReturnDialog, so it must be set before Close.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		mDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
	''' <summary>
	''' k is an index into the working arrays and is used directly as the list row; a k past the
	''' last row is ignored.
	''' </summary>
	Private Sub DeleteInValidListViewItem(ByVal k As Integer)
		Dim ListX As System.Windows.Forms.ListView

		If RegFavoriteParentForm Is m_frmMain Then
			ListX = frmMain.ListFavorite
			If ListX.Items.Count - 1 >= k Then
				ListX.Items.RemoveAt(k)
			End If
			ListX = Nothing
		Else
			ListX = frmFavoriteFolderEdit.ListView1
			If ListX.Items.Count - 1 >= k Then
				ListX.Items.RemoveAt(k)
			End If
			ListX = Nothing
		End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		Dim i, j As Integer
		Dim previous_j As Integer '追加用
		Dim flagFound As Boolean
		Dim flagFound2 As Boolean = False '追加用
		
		Call DoOpacity(Me)
		' The stale entry is removed first so the duplicate search and the 20-entry cap see the
		' reduced count; for example, 20 entries with one missing folder become 19, which leaves
		' room to insert.
		If InValidTree1NodePath <> String.Empty Then
			If mDrawPicture.DirectoryExists(InValidTree1NodePath, False) = False Then
				'無効な登録フォルダのItemを削除する
				For i = 0 To tmpIntken - 1
					If tmpVirtualPath(i) = InValidVirtualPath Then
						previous_j = i
						flagFound2 = True
						Exit For
					End If
				Next 
				If flagFound2 Then
					Call DeleteInValidListViewItem(previous_j)
					For i = previous_j To tmpIntken - 2
						tmpRealPath(i) = tmpRealPath(i + 1)
						tmpVirtualPath(i) = tmpVirtualPath(i + 1)
						tmpRegName(i) = tmpRegName(i + 1)
					Next 
					tmpIntken = tmpIntken - 1
					' When the count drops to 0 the upper bound becomes -1, which leaves empty
					' arrays.
					ReDim Preserve tmpRealPath(tmpIntken - 1)
					ReDim Preserve tmpVirtualPath(tmpIntken - 1)
					ReDim Preserve tmpRegName(tmpIntken - 1)
				End If
			End If
		End If
		
		' Entries are matched by virtual path; a match keeps its position and only its name
		' changes.
		flagFound = False
		If tmpIntken > 0 Then
			For i = 0 To tmpIntken - 1
				If tmpVirtualPath(i) = emTree1VirtualPath Then
					j = i
					flagFound = True
					Exit For
				End If
			Next 
		End If
		If flagFound Then
			RegFavoriteParentForm.FlagAlreadyRegged = True
			tmpRegName(j) = txtRegName.Text
		Else
			RegFavoriteParentForm.FlagAlreadyRegged = False
			' Inserting at count j grows each array to bound j and shifts items up one place. For
			' example, with j = 3, items 2→3, 1→2 and 0→1, then the new entry goes to 0. Allowing
			' j <= 19 caps the list at 20.
			j = tmpIntken
			If j <= 19 Then
				ReDim Preserve tmpRealPath(j)
				ReDim Preserve tmpVirtualPath(j)
				ReDim Preserve tmpRegName(j)
				If j >= 1 Then
					For i = j To 1 Step -1
						tmpRealPath(i) = tmpRealPath(i - 1)
						tmpVirtualPath(i) = tmpVirtualPath(i - 1)
						tmpRegName(i) = tmpRegName(i - 1)
					Next 
				End If
				tmpRealPath(0) = emTree1NodePath
				tmpVirtualPath(0) = emTree1VirtualPath
				tmpRegName(0) = txtRegName.Text
			Else
				' List full: the form reports Cancel and closes with nothing changed.
				mDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
				MessageBox.Show("登録数は20個までです。これ以上登録できません。", "Sky-eye", _
					MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Me.Close()
				Exit Sub
			End If
		End If
		
		' In the insert branch tmpIntken still holds the count before insertion, so bound
		' tmpIntken copies tmpIntken+1 elements, with the new entry at index 0.
		If RegFavoriteParentForm Is m_frmMain Then
			If flagFound Then
				j = tmpIntken - 1
				m_FavoriteintKen = tmpIntken
				ReDim m_FavoriteRealPath(j)
				ReDim m_FavoriteVirtualPath(j)
				ReDim m_FavoriteRegName(j)
				For i = 0 To j
					m_FavoriteRealPath(i) = tmpRealPath(i)
					m_FavoriteVirtualPath(i) = tmpVirtualPath(i)
					m_FavoriteRegName(i) = tmpRegName(i)
				Next 
			Else
				m_FavoriteintKen = tmpIntken
				ReDim m_FavoriteRealPath(tmpIntken)
				ReDim m_FavoriteVirtualPath(tmpIntken)
				ReDim m_FavoriteRegName(tmpIntken)
				For i = 0 To tmpIntken
					m_FavoriteRealPath(i) = tmpRealPath(i)
					m_FavoriteVirtualPath(i) = tmpVirtualPath(i)
					m_FavoriteRegName(i) = tmpRegName(i)
				Next 
			End If
		Else
			' For the editor, the arrays are written into its public working fields instead of the
			' global m_Favorite arrays.
			With frmFavoriteFolderEdit
				If flagFound Then
					j = tmpIntken - 1
					.tmpIntken = tmpIntken
					ReDim .tmpRealPath(j)
					ReDim .tmpVirtualPath(j)
					ReDim .tmpRegName(j)
					For i = 0 To j
						.tmpRealPath(i) = tmpRealPath(i)
						.tmpVirtualPath(i) = tmpVirtualPath(i)
						.tmpRegName(i) = tmpRegName(i)
					Next 
				Else
					.tmpIntken = tmpIntken
					ReDim .tmpRealPath(tmpIntken)
					ReDim .tmpVirtualPath(tmpIntken)
					ReDim .tmpRegName(tmpIntken)
					For i = 0 To tmpIntken
						.tmpRealPath(i) = tmpRealPath(i)
						.tmpVirtualPath(i) = tmpVirtualPath(i)
						.tmpRegName(i) = tmpRegName(i)
					Next 
				End If
			End With
		End If
		' Hands the chosen folder back to the parent regardless of whether it was renamed or
		' inserted.
		RegFavoriteParentForm.FavoriteRegFolderPath = emTree1NodePath
		RegFavoriteParentForm.FavoriteRegFolderVirtualPath = emTree1VirtualPath
		
		mDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	
	''' <summary>
	''' Opens the shell folder dialog at the current folder, or at My Documents if that folder no
	''' longer exists. The trailing separator is stripped from the start path first.
	''' </summary>
	Private Sub cmdRef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRef.Click
		Dim idlist As IntPtr
		Dim TmpPath As String
		Dim targetdir As String
		Dim targetdirSepTT As String
		
		Dim GetRegName As String
		Dim FlagAlreadyRegged As Boolean
		Dim i As Integer
		
		Try
			If DirectoryExists(emTree1NodePath, False) Then
				TmpPath = emTree1NodePath
			Else
				TmpPath = frmMain.strMyDocumentsPath
			End If
			If TmpPath.Substring(TmpPath.Length - 1, 1) = strPathSeparatorChar Then _
				TmpPath = TmpPath.Substring(0, TmpPath.Length - 1)
			
			Dim lpBrowseInfo As BROWSEINFO
			idlist = 0
			With lpBrowseInfo
				.hwndOwner = Me.Handle.ToInt32
				.pidlRoot = 0
				.lpszTitle = "希望のﾌｫﾙﾀﾞｰ名をｸﾘｯｸして、ﾌｫﾙﾀﾞｰｱｲｺﾝをｵｰﾌﾟﾝ状態にし、[OK]を押してください"
				newProcAddr = AddressOf mDrawPicture.VBSHBrowseCallbackProc
				.lpfn = newProcAddr
				' 0x1 returns only file-system folders and 0x40 asks for the new dialog style; the
				' start path goes to the callback through lParam with a null terminator.
				.ulFlags = &H1 Or &H40
				.lParam = TmpPath & vbNullChar
			End With
			' Returns a PIDL, or 0 on cancel. Every exit path below frees a non-zero PIDL with
			' CoTaskMemFree, including the Catch.
			idlist = SHBrowseForFolder(lpBrowseInfo)
			'ユーザが選択したフォルダがあった
			If idlist <> 0 Then
				targetdir = GetPathFromPIDL(idlist) 'idlistのPIDLからパスを取得し可変長の文字列に
				If targetdir <> String.Empty Then
					' Normalising to a trailing separator makes the path comparable with
					' tmpRealPath and with the folder label.
					If targetdir.Substring(targetdir.Length - 1, 1) <> strPathSeparatorChar Then
						targetdirSepTT = targetdir & strPathSeparatorChar
					Else
						targetdirSepTT = targetdir
					End If

					'選択されたパスが読み取れない場合(例:空のリムーバル)
					If Not IsDriveReady(targetdirSepTT) Then
						MessageBox.Show("ディスクを挿入してください", "Sky-eye", _
							MessageBoxButtons.OK, MessageBoxIcon.Warning)
						Call CoTaskMemFree(idlist)
						Exit Sub
					End If
					If Not DirectoryExists(targetdirSepTT, False) Then
						MessageBox.Show("パスが存在しません。", "Sky-eye", _
							MessageBoxButtons.OK, MessageBoxIcon.Warning)
						Call CoTaskMemFree(idlist)
						Exit Sub
					End If
					
					' Here the lookup uses the real path, unlike the virtual-path matching in Load
					' and OK.
					If Not FlagAlbumTemplateFolder Then
						FlagAlreadyRegged = False
						If tmpIntken > 0 Then
							For i = 0 To tmpIntken - 1
								If tmpRealPath(i) = targetdirSepTT Then
									GetRegName = tmpRegName(i)
									FlagAlreadyRegged = True
									Exit For
								End If
							Next 
						End If
					End If
					
					lblFolderPath.Enabled = True
					lblFolderPath.Text = targetdirSepTT
					emTree1NodePath = targetdirSepTT
					emTree1VirtualPath = GetPIDLNames(CType(idlist, System.IntPtr))
					' The trailing tree separator is trimmed so the value matches the stored
					' virtual paths used as keys.
					If emTree1VirtualPath.Substring(emTree1VirtualPath.Length - 1, 1) = strTVPathSeparatorChar Then
						emTree1VirtualPath = emTree1VirtualPath.Substring(0, emTree1VirtualPath.Length - 1)
					End If
					If Not FlagAlbumTemplateFolder Then
						If Not FlagAlreadyRegged Then
							' An unregistered folder defaults to its last path segment, or to the
							' full path if that name is empty.
							GetRegName = (New IO.DirectoryInfo(emTree1NodePath)).Name
							If GetRegName = String.Empty Then
								GetRegName = emTree1NodePath
							End If
						End If
						With txtRegName
							.Enabled = True
							' Clearing the box first makes TextChanged fire even when the new name
							' equals the old one, so btnOK is re-evaluated.
							.Text = ""
							.Text = GetRegName
							.SelectionStart = 0
							.SelectionLength = .Text.Length
							.Focus()
						End With
					End If
				End If
				Call CoTaskMemFree(idlist) 'ﾒﾓﾘの解放
				idlist = 0 'NULL
				
				' Replaces the red missing-folder warning from Load once a valid folder is chosen.
				Label1.ForeColor = Color.Black
				Label1.Text = "お気に入りフォルダの登録名を設定して下さい(任意文字可)。また登録フォルダを変更する場合は、「参照ボタン」を押し、フォルダを再設定して下さい。"
			End If
		Catch ex As Exception
			If idlist <> 0 Then
				Call CoTaskMemFree(idlist) 'ﾒﾓﾘの解放
				idlist = 0 'NULL
			End If
			MessageBox.Show(ex.Message, "Sky-eye", _
				MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
	End Sub
	
	Private Sub frmRegFavorite_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Call DoOpacity(Me)
	End Sub
	
	Private Sub frmRegFavorite_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		' FlagLoad is reset at the end of Load, so the name is selected only on the first Shown
		' after each load.
		If FlagLoad = False Then
			FlagLoad = True
			
			With txtRegName
				If .Enabled = True Then
					.SelectionStart = 0
					.SelectionLength = .Text.Length
					.Select()
				End If
			End With
		End If
	End Sub
	
	Private Sub frmRegFavorite_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Integer
		Dim GetRegName As String = Nothing
		Dim Kaisuu As Integer = 0
		
		'フォームの透明度初期設定(不透明に設定)
		Me.Opacity = 100
		FlagText = True
		
		txtRegName.ReadOnly = False
		FlagAlbumTemplateFolder = False
		' Needs an Owner; only the main-form parent shows btnUnReg.
		If Me.Owner.Name = "frmFavoriteFolderEdit" Then
			RegFavoriteParentForm = frmFavoriteFolderEdit
			btnUnReg.Visible = False
		Else
			RegFavoriteParentForm = frmMain
			btnUnReg.Visible = True
			btnUnReg.Enabled = True
		End If
		emTree1NodePath = RegFavoriteParentForm.FavoriteRegFolderPath
		emTree1VirtualPath = RegFavoriteParentForm.FavoriteRegFolderVirtualPath
		
		If Kaisuu = 0 Then
			InValidTree1NodePath = String.Empty
			InValidVirtualPath = String.Empty
			If emTree1NodePath <> String.Empty Then
				Dim FlagAlreadyRegged As Boolean
				Dim bActiveIsWPD As Boolean = False
				' When IsWPD is True for the clicked tree node's item, the folder is treated as
				' valid even if DirectoryExists fails.
				If Not frmMain.clickedNode Is Nothing Then
					bActiveIsWPD = IsWPD(DirectCast(frmMain.clickedNode.Tag, CShItem).Path)
				End If
				If mDrawPicture.DirectoryExists(emTree1NodePath, False) Or bActiveIsWPD = True Then
					Label1.ForeColor = Color.Black
					lblFolderPath.Enabled = True
					txtRegName.Enabled = True
					btnOK.Enabled = True
					Label1.Text = "お気に入りフォルダの登録名を設定して下さい(任意文字可)。また登録フォルダを変更する場合は、「参照ボタン」を押し、フォルダを再設定して下さい。"
					btnUnReg.Enabled = False
				Else
					' Missing folder: inputs are disabled, the paths are remembered as invalid,
					' and btnUnReg is enabled so the entry can be removed.
					Label1.ForeColor = Color.Red
					lblFolderPath.Enabled = False
					txtRegName.Enabled = False
					btnOK.Enabled = False
					Label1.Text = "エラー! 下記の登録フォルダは現在存在しません。参照ボタンを押してフォルダを再指定するか、本画面を閉じた後に「お気に入り登録リスト」から削除して下さい。"
					InValidTree1NodePath = emTree1NodePath
					InValidVirtualPath = emTree1VirtualPath
					btnUnReg.Enabled = True
				End If
				
				' Defaults to Cancel, so closing the form any way other than OK reports Cancel.
				mDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
				
				FlagAlreadyRegged = False
				' With zero entries the arrays are not resized and the copy loop does not run.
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
				If tmpIntken > 0 Then
					For i = 0 To tmpIntken - 1
						If tmpVirtualPath(i) = emTree1VirtualPath Then
							GetRegName = tmpRegName(i)
							FlagAlreadyRegged = True
							Exit For
						End If
					Next 
				End If
				' Unregistered: the name comes from the folder name, or for an IsWPD item from the
				' tree node's Name.
				If FlagAlreadyRegged = False Then
					bActiveIsWPD = False
					If Not frmMain.clickedNode Is Nothing Then
						bActiveIsWPD = IsWPD(DirectCast(frmMain.clickedNode.Tag, CShItem).Path)
					End If
					If bActiveIsWPD = False Then
						GetRegName = (New IO.DirectoryInfo(emTree1NodePath)).Name
					Else
						GetRegName = frmMain.clickedNode.Name
					End If
					If GetRegName = String.Empty Then
						GetRegName = emTree1NodePath
					End If
				End If
			Else
				' No current folder: the name starts empty and OK stays disabled until the user
				' browses.
				Label1.Text = "参照ボタンを押して、登録する「お気に入りフォルダ」を指定してください｡また必要に応じて登録名を設定して下さい｡ "
				GetRegName = String.Empty
				mDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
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
				emTree1VirtualPath = String.Empty
				lblFolderPath.Enabled = False
				txtRegName.Enabled = False
				btnOK.Enabled = False
			End If
		End If
		lblFolderPath.Text = emTree1NodePath
		txtRegName.Text = GetRegName
		FlagLoad = False
		' Cleared last so that setting txtRegName.Text above does not trigger the btnOK logic.
		FlagText = False
	End Sub
	
	Private Sub frmRegFavorite_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Releases the working copy so the next Load rebuilds it from the shared arrays.
		tmpRealPath = Nothing
		tmpVirtualPath = Nothing
		tmpRegName = Nothing
		tmpIntken = 0
	End Sub
	
	Private Sub txtRegName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRegName.KeyDown
		
		Select Case e.KeyData And Keys.KeyCode
			Case Keys.Delete '削除キー 
				' A read-only name box only warns on Delete; Load sets ReadOnly to False.
				If CType(sender, TextBox).ReadOnly = True Then
					MessageBox.Show("アルバムテンプレート(既定)の登録フォルダは、名称変更や削除ができません。なお登録フォルダは変更できます。", "Sky-eye", _
						MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Exit Sub
				End If
		End Select
	End Sub
	
	Private Sub txtRegName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRegName.TextChanged
		Dim X As System.Windows.Forms.TextBox
		
		If FlagText = False Then
			X = txtRegName
			
			' OK is enabled only while both the name and the folder label are non-empty; an empty
			' name always disables it.
			If X.Text <> String.Empty Then
				If lblFolderPath.Text <> String.Empty Then
					btnOK.Enabled = True
				End If
			Else
				btnOK.Enabled = False
			End If
		End If
	End Sub
	
	Private Sub txtRegName_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRegName.KeyPress
        Select Case e.KeyChar
            Case ControlChars.Cr  'RETURN Or SHIFT+RETURN
                ' Handled suppresses the default Enter handling; Enter then acts as OK only when
                ' OK is enabled.
                e.Handled = True
                If btnOK.Enabled = True Then
                    btnOK.PerformClick()
                End If
        End Select
	End Sub
	
	''' <summary>
	''' Removes the stale entry and writes straight to the global m_Favorite arrays. For example,
	''' with 5 entries and the stale one at 2, items 3→2 and 4→3 and the count becomes 4. It closes
	''' without setting m_ReturnDialog, so the Cancel value set in Load stands.
	''' </summary>
	Private Sub btnUnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnReg.Click
		Dim i, j As Integer
		Dim flagFound As Boolean

		If InValidTree1NodePath <> String.Empty Then
			If mDrawPicture.DirectoryExists(InValidTree1NodePath, False) = False Then
				'無効な登録フォルダのItemを削除する
				For i = 0 To tmpIntken - 1
					If tmpVirtualPath(i) = InValidVirtualPath Then
						j = i
						flagFound = True
						Exit For
					End If
				Next 
				If flagFound Then
					Call DeleteInValidListViewItem(j)
					For i = j To tmpIntken - 2
						tmpRealPath(i) = tmpRealPath(i + 1)
						tmpVirtualPath(i) = tmpVirtualPath(i + 1)
						tmpRegName(i) = tmpRegName(i + 1)
					Next 
					tmpIntken = tmpIntken - 1
					ReDim Preserve tmpRealPath(tmpIntken - 1)
					ReDim Preserve tmpVirtualPath(tmpIntken - 1)
					ReDim Preserve tmpRegName(tmpIntken - 1)
					
					j = tmpIntken - 1
					ReDim m_FavoriteRealPath(j)
					ReDim m_FavoriteVirtualPath(j)
					ReDim m_FavoriteRegName(j)
					For i = 0 To j
						m_FavoriteRealPath(i) = tmpRealPath(i)
						m_FavoriteVirtualPath(i) = tmpVirtualPath(i)
						m_FavoriteRegName(i) = tmpRegName(i)
					Next 
					m_FavoriteintKen = tmpIntken
				End If
			End If
		End If
		Me.Close()
	End Sub
End Class
