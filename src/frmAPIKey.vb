''' <summary>
''' Dialog that chooses between the default API key and a user-entered one, and stores the result in
''' cPublicVar.m_GoogleAPIKey. An empty string there means the default. Load reads the stored key
''' and the remembered choice to set the radio buttons and the text box. OK writes the key back, and
''' FormClosed records which option was checked. The radio handlers act only after Shown sets
''' FlagFormShown, so the buttons checked during Load do not trigger them.
''' </summary>
Public Class frmAPIKey
    ''' <summary>
    ''' Set after the first Load, so later loads of the same instance keep the remembered choice.
    ''' </summary>
    Dim FlagfrmAPIKeyOnceLoad As Boolean
    ''' <summary>
    ''' Cleared on every Load and set in Shown. It blocks the CheckedChanged handlers while Load
    ''' checks the buttons in code.
    ''' </summary>
    Dim FlagFormShown As Boolean

    Private emAPIKeyKind As EnumAPIKeyKind
    Private Enum EnumAPIKeyKind
        MM_DefaultAPIKey
        MM_UserKey
    End Enum

    Private Sub frmAPIKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期処理
        FlagFormShown = False
        If Not FlagfrmAPIKeyOnceLoad Then
            emAPIKeyKind = EnumAPIKeyKind.MM_DefaultAPIKey
        End If
        FlagfrmAPIKeyOnceLoad = True

        ' An empty stored key overrides the remembered choice. For example, if the user picked the
        ' user-key option and then cancelled, the key stays empty, so the next Load falls back to
        ' the default option.
        If cPublicVar.m_GoogleAPIKey = String.Empty Then
            emAPIKeyKind = EnumAPIKeyKind.MM_DefaultAPIKey
        End If

        If emAPIKeyKind = EnumAPIKeyKind.MM_DefaultAPIKey Then
            OptDefaultAPIKey.Checked = True
        Else
            OptUserKey.Checked = True
        End If

        txtAPIKey.Text = cPublicVar.m_GoogleAPIKey

        ' Called directly because the guarded CheckedChanged handlers skip the checks made during
        ' Load.
        txtAPIKeyEnabledChange()

    End Sub

    ''' <summary>
    ''' Disables the label and key box for the default option. Otherwise it enables them and selects
    ''' the text so typing replaces it.
    ''' </summary>
    Private Sub txtAPIKeyEnabledChange()
        If OptDefaultAPIKey.Checked Then
            Label2.Enabled = False
            Me.txtAPIKey.Enabled = False

        Else
            Label2.Enabled = True
            Me.txtAPIKey.Enabled = True
            Me.txtAPIKey.SelectAll()
            Me.txtAPIKey.Select()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'APIキーをチェック
        If OptUserKey.Checked Then
            ' A blank or all-space key shows a warning and leaves the dialog open. A key like "
            ' abc " is stored as "abc".
            If Trim(txtAPIKey.Text) = String.Empty Then
                MessageBox.Show("APIキーを入力して下さい。", "Sky-eye", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            cPublicVar.m_GoogleAPIKey = Trim(txtAPIKey.Text)
        Else
            ' Storing an empty string here is what makes the next Load choose the default option.
            cPublicVar.m_GoogleAPIKey = String.Empty
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub OptDefaultAPIKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptDefaultAPIKey.CheckedChanged
        If FlagFormShown Then
            If OptDefaultAPIKey.Checked Then
                emAPIKeyKind = EnumAPIKeyKind.MM_DefaultAPIKey
                txtAPIKeyEnabledChange()
            End If
        End If
    End Sub

    Private Sub OptUserKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptUserKey.CheckedChanged
        If FlagFormShown Then
            If OptUserKey.Checked Then
                emAPIKeyKind = EnumAPIKeyKind.MM_UserKey
                txtAPIKeyEnabledChange()
            End If
        End If
    End Sub

    Private Sub frmAPIKey_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        FlagFormShown = True
        If emAPIKeyKind = EnumAPIKeyKind.MM_DefaultAPIKey Then
            btnOK.Select()
        Else
            txtAPIKey.SelectAll()
            txtAPIKey.Select()
        End If
    End Sub

    ''' <summary>
    ''' Runs after both OK and Cancel, so the checked option is remembered even when the key was not
    ''' saved.
    ''' </summary>
    Private Sub frmAPIKey_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If OptDefaultAPIKey.Checked Then
            emAPIKeyKind = EnumAPIKeyKind.MM_DefaultAPIKey
        Else
            emAPIKeyKind = EnumAPIKeyKind.MM_UserKey
        End If
    End Sub

End Class
