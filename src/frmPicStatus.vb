' Status form shown while image files are copied or moved. Load centres it over its owner, lays
' out PicStatus and Label1, and takes its caption and text from empicStatusFrom. The abort button
' sets the shared m_FlagBreak flag, and Load resets that flag to False.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
'------------------------------------------------------------------------------------
'　機能：コピー中の状態を表すフォームのイベント処理
'　備考：
'------------------------------------------------------------------------------------
Friend Class frmPicStatus
    Inherits System.Windows.Forms.Form

    ' 2020/09/09 ADD Start #442
    ' フォームロードフラグ
    Private FlagfrmPicStatusOnceLoad As Boolean
    ' (Label1)元のポイント
    Private OrgLabel1Point As Point
    ' 2020/09/09 ADD End #442

    Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click
        ' This only raises the flag and leaves the form open.
        m_FlagBreak = True
    End Sub

    '------------------------------------------------------------------------------------
    '　機能：フォームのイベント処理
    '　備考：
    '------------------------------------------------------------------------------------
    Private Sub frmPicStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call DoOpacity(Me)
    End Sub

    Private Sub frmPicStatus_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Opacity = 100
        ' Centres the form on its owner using integer division. For example, an owner at X=100
        ' with width 800 and a form of width 400 gives X=300. Owner must be set, or this line
        ' throws.
        Me.Location = New Drawing.Point(Me.Owner.Location.X + (Me.Owner.Width - Me.Width) \ 2, Me.Owner.Location.Y + (Me.Owner.Height - Me.Height) \ 2)
        ' 2020/09/09 ADD Start #442
        If FlagfrmPicStatusOnceLoad = False Then
            ' Label1のポイントを取得し、クラス変数へセット　※１度取得したら上書きしないように初回のみ
            OrgLabel1Point = Label1.Location
        End If
        ' 一度ラベルの座標をセットして定位置にして、位置が解ってるものからのベースを移動しながら位置を確定する
        Label1.Location = OrgLabel1Point
        ' 2020/09/09 ADD End #442

        ' --------------------------------------------------------------------------------
        '    フォームレイアウト微調整
        ' --------------------------------------------------------------------------------
        Dim DPIadjustratio As Single = GetDPIAdjustRatio()
        ' Centres the picture in the client area. For example, a client width of 300 and a picture
        ' width of 250 gives Left=25.
        PicStatus.Left = (Me.ClientRectangle.Width - PicStatus.Width) / 2
        PicStatus.ForeColor = ToColor(VB.RGB(0, 0, 0))
        PicStatus.BackColor = ToColor(VB.RGB(255, 255, 255))
        lblGroupNum.Visible = False
        ' The flag is cleared on each load, so an abort from an earlier showing does not stop the
        ' new run.
        m_FlagBreak = False
        Me.Icon = Nothing

        ' Any other source keeps the designer's caption, label text and height.
        If empicStatusFrom = picStatusFrom.FileTempCopy Then
            Me.Text = "ファイルコピー中"
            Label1.Text = "現在、画像ファイルコピー中です..."
            cmdAbort.Visible = False
            ' At a ratio of 1.5 this gives 169.5, which rounds to 170 on assignment.
            Me.Height = 113 * DPIadjustratio
        ElseIf empicStatusFrom = picStatusFrom.MM_ThumbnailPicMove Then

            Me.Text = "ファイル移動中"
            Label1.Text = "現在、画像ファイル移動中です..."
            cmdAbort.Visible = False
            Me.Height = 113 * DPIadjustratio
        End If
        ' Label1 keeps its original top but aligns with the picture's left edge.
        Label1.Left = PicStatus.Left
        Label1.Top = OrgLabel1Point.Y
        Me.Refresh()
    End Sub

    Private Sub frmPicStatus_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
End Class
