''' <summary>
''' ComboBox that replaces the default left-click handling with its own event.
''' </summary>
Public Class ComboBoxEx
    Inherits ComboBox

    '  ComboBox拡張クラス
    ' ****************************************************************
    ' *  Windowsメッセージ定数
    ' ****************************************************************
    Const CBN_DROPDOWN As Integer = 7      '  ドロップダウンされた
    Const WM_LBUTTONDOWN As Long = &H201   '  マウスの左ボタンが押された

    ' ****************************************************************
    ' *  イベント定義
    ' ****************************************************************
    Public Event ComboLButtonDown(ByVal hwnd As Integer)

    ' ****************************************************************
    ' *  オーバーライド
    ' ****************************************************************

#Region "オーバーライド"

    '  ウィンドウプロシージャ
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg

            ' Empty case: this message is dropped and never reaches the base ComboBox.
            Case CBN_DROPDOWN                 '  ドロップダウンされた
                '                          ドロップダウンイベントが実行されてしまう
                '                          このメッセージをキャンセルすることにより対処する
                '                     （MSDN クイズ・オブ・ザ・マンス　最新の一問　No.12の応答）

            Case WM_LBUTTONDOWN               '  マウスの左ボタンが押された
                ' The base never sees this click, so ComboLButtonDown handlers must do whatever
                ' the click should do.
                RaiseEvent ComboLButtonDown(m.HWnd.ToInt32)

            Case Else
                ' All other messages get standard ComboBox handling.
                MyBase.WndProc(m)

        End Select

    End Sub

#End Region

End Class
